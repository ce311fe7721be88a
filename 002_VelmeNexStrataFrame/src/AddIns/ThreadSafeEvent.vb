' Rewrites a selected VB event declaration in the active editor into that declaration plus a
' delegate, an Invoke_ method that raises the event, and a Raise_ method that marshals the call
' through InvokeRequired/Invoke. The public overload reads the selection and hands its text to the
' private overload. That overload checks the shape of the declaration and extracts the event name,
' the parenthesised signature and the argument names. It asks whether to synchronise on Me or
' _SyncObject, and GenerateCode then builds the text. A non-empty result replaces the selection
' and is reformatted, while an empty result leaves the editor unchanged.
Namespace AddIns
    Public Class ThreadSafeEvent
        Public Shared Sub CreateThreadSafeEvent(ByVal DteObject As EnvDTE80.DTE2)
            Try
                Dim txtDoc As EnvDTE.TextDocument = CType(DteObject.ActiveDocument.Object("TextDocument"), EnvDTE.TextDocument)

                Dim FullCode As String = txtDoc.Selection.Text
                ' The selection's start offset is saved before replacing, so the new text can be
                ' selected again from that point and reformatted.
                Dim intCurLoc As Integer = txtDoc.Selection.TopPoint.AbsoluteCharOffset

                Dim NewCode As String = CreateThreadSafeEvent(FullCode)

                ' An empty string means the selection failed validation, and the editor text is
                ' not touched.
                If NewCode.Length > 0 Then
                    txtDoc.Selection.Delete(1)

                    txtDoc.Selection.Insert(NewCode, 1)
                    ' Passing True extends the selection back to the saved start, so it covers the
                    ' inserted code for SmartFormat.
                    txtDoc.Selection.MoveToAbsoluteOffset(intCurLoc, True)
                    txtDoc.Selection.SmartFormat()
                End If
            Catch ex As Exception

            End Try
        End Sub

#Region " Private Methods "
        Private Shared Function CreateThreadSafeEvent(ByVal Code As String) As String
            Dim Results As String = String.Empty
            ' Validation comes first, so the user is asked about the sync object only for a
            ' well-formed declaration.
            If IsValidEvent(Code) = True Then
                Dim EventName As String = GetEventName(Code)
                Dim Signature As String = GetSignature(Code)
                Dim Parameters As String = ParseParameters(Signature)

                Dim SyncObject As String
                ' A Yes answer selects "Me", and any other answer selects "_SyncObject".
                Dim result As VelmeNex.StrataFrame.Messaging.MessageFunctionType = VelmeNex.StrataFrame.Messaging.MessageForm.ShowMessage(CreateQuestionItem())
                If result = StrataFrame.Messaging.MessageFunctionType.Yes Then
                    SyncObject = "Me"
                Else
                    SyncObject = "_SyncObject"
                End If

                Results = GenerateCode(Code, EventName, Signature, Parameters, SyncObject)
            Else
                MsgBox("The selected code does not appear to be a valid event")
            End If

            Return Results
        End Function

        Private Shared Function GenerateCode(ByVal EventDeclaration As String, ByVal EventName As String, ByVal Signature As String, ByVal Parameters As String, ByVal SyncObject As String) As String
            Dim _Results As New Text.StringBuilder(2048)
            'Add the event as it appeared in the selecetd code.
            _Results.AppendLine(EventDeclaration)
            _Results.Append(vbNewLine)

            '***** Create delegate.
            _Results.Append("Private Delegate Sub Deleg_")
            _Results.Append(EventName)
            _Results.AppendLine(Signature)
            _Results.Append(vbNewLine)

            '***** Create internal method to raise event.
            _Results.Append("Private Sub Invoke_")
            _Results.Append(EventName)
            _Results.AppendLine(Signature)
            _Results.Append(ControlChars.Tab)
            _Results.Append("RaiseEvent ")
            _Results.Append(EventName)
            _Results.Append("("c)
            _Results.Append(Parameters)
            _Results.AppendLine(")")
            _Results.AppendLine("End Sub")
            _Results.Append(vbNewLine)

            '***** Create Threadsafe Raise Event method.
            _Results.Append("Private Sub Raise_")
            _Results.Append(EventName)
            _Results.AppendLine(Signature)
            _Results.Append(ControlChars.Tab)
            _Results.Append("If ")
            ' Me cannot be Nothing, so the null test is emitted only for _SyncObject: "If
            ' _SyncObject IsNot Nothing AndAlso _SyncObject.InvokeRequired Then".
            If SyncObject.Equals("Me") = False Then
                _Results.Append(SyncObject)
                _Results.Append(" IsNot Nothing AndAlso ")
            End If
            _Results.Append(SyncObject)
            _Results.AppendLine(".InvokeRequired Then")
            _Results.Append(ControlChars.Tab, 2)
            _Results.Append(SyncObject)
            ' The off-thread branch passes a Deleg_ delegate that points at Invoke_, with the
            ' arguments packed into an Object array, and the other branch calls Invoke_ directly.
            _Results.Append(".Invoke(New Deleg_")
            _Results.Append(EventName)
            _Results.Append("(AddressOf Invoke_")
            _Results.Append(EventName)
            _Results.Append("), New Object () {")
            _Results.Append(Parameters)
            _Results.AppendLine("})")
            _Results.Append(ControlChars.Tab)
            _Results.AppendLine("Else")
            _Results.Append(ControlChars.Tab, 2)
            _Results.Append("Invoke_")
            _Results.Append(EventName)
            _Results.Append("("c)
            _Results.Append(Parameters)
            _Results.AppendLine(")")
            _Results.Append(ControlChars.Tab)
            _Results.AppendLine("End If")
            ' There is no trailing newline after the last "End Sub".
            _Results.Append("End Sub")

            Return _Results.ToString()
        End Function

        Private Shared Function IsValidEvent(ByVal Code As String) As Boolean
            Dim isValid As Boolean = True
            Dim Lines() As String
            ' The text is split on spaces. The second word must be "Event", the third must contain
            ' "(", and the last must end with ")". "Public Event Changed(ByVal s As Object)"
            ' passes, but "Public Event Changed (ByVal s As Object)" fails the third check.
            Lines = Code.Trim().Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            If Lines(1).Equals("Event") = False Then
                isValid = False
            End If
            If Lines(2).Contains("(") = False Then
                isValid = False
            End If
            If Lines(Lines.Length - 1).EndsWith(")") = False Then
                isValid = False
            End If
            Return isValid
        End Function

        Private Shared Function GetEventName(ByVal Code As String) As String
            Dim Lines() As String
            ' Splitting on "(" as well as space strips the parenthesis, so the third token is the
            ' bare name, for example "Changed".
            Lines = Code.Split(New Char() {" "c, "("c}, StringSplitOptions.RemoveEmptyEntries)
            Return Lines(2)
        End Function

        Private Shared Function GetSignature(ByVal Code As String) As String
            ' This takes the text from the first "(" through the last ")" inclusive, for example
            ' "(ByVal s As Object)".
            Return Code.Substring(Code.IndexOf("("c), (Code.LastIndexOf(")"c) - Code.IndexOf("("c)) + 1)
        End Function

        Private Shared Function ParseParameters(ByVal Signature As String) As String
            Dim paramIDs As New List(Of String)()
            Dim Index As Integer
            Dim SigLines() As String

            Dim sb As New Text.StringBuilder(500)
            ' Each argument name is the word just before "As", with a leading "(" trimmed in case
            ' no ByVal precedes it. "(ByVal sender As Object, ByVal e As EventArgs)" gives
            ' "sender, e", and "()" gives an empty string.
            SigLines = Signature.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            For Index = 0 To SigLines.Length - 1
                If SigLines(Index).Equals("As") Then
                    paramIDs.Add(SigLines(Index - 1).TrimStart("("c))
                End If
            Next

            For Each s As String In paramIDs
                sb.Append(s)
                sb.Append(", ")
            Next
            If paramIDs.Count > 0 Then
                ' This drops the final ", " separator, which is only present when at least one
                ' name was found.
                sb.Length -= 2
            End If
            Return sb.ToString()
        End Function

        Private Shared Function CreateQuestionItem() As Messaging.MessageItem
            ' This builds the Yes/No question, and CreateThreadSafeEvent maps a Yes result to
            ' "Me".
            Dim mitem As New Messaging.MessageItem()
            mitem.Text = "Would you like to synchronize off of " & ControlChars.Quote & "Me" & ControlChars.Quote & " Or " & ControlChars.Quote & "_SyncObject" & ControlChars.Quote & "?"
            mitem.Title = ControlChars.Quote & "Me" & ControlChars.Quote & " or " & ControlChars.Quote & "_SyncObject" & ControlChars.Quote & "?"
            mitem.MessageFunctionality = Messaging.MessageFunction.YesNo
            mitem.ButtonCaptions = "Me;_SyncOjbect"
            mitem.MessageIcon = Messaging.MessagingIcon.Question
            mitem.MessageIcon = Messaging.MessagingIcon.Question
            mitem.EventID = ""
            Return mitem
        End Function


#End Region



    End Class
End Namespace
