Namespace AddIns
    ''' <summary>
    ''' Small checks shared by the add-in's business objects and dialogs.
    ''' This type also anchors the add-in assembly: the package registers the embedded
    ''' "VelmeNex.StrataFrame.Messages_1033.XML" through GetType(AddInBasics).Assembly, so it must
    ''' stay in the assembly that embeds that file.
    ''' </summary>
    Public NotInheritable Class AddInBasics

        Private Sub New()
            'blank to keep this class from being instanciated
        End Sub

#Region " Public Methods "

        ''' <summary>
        ''' Returns True when the name is made of one or more identifiers joined by dots, so a plain
        ''' class name ("CustomersBO"), a namespace ("MyApp.Business") and a qualified type name
        ''' ("System.String") all pass. Each identifier starts with a letter or an underscore and
        ''' goes on with letters, digits or underscores; a lone underscore is not an identifier.
        ''' Keywords are not refused, because type names such as "String" or "Integer" are keywords
        ''' themselves. Nothing, an empty name, spaces and empty parts ("A..B", ".A", "A.") fail.
        ''' </summary>
        Public Shared Function IsValidVariableName(ByVal Name As String) As Boolean
            If Name Is Nothing OrElse Name.Length = 0 Then
                Return False
            End If

            For Each part As String In Name.Split("."c)
                If Not IsValidIdentifier(part) Then
                    Return False
                End If
            Next

            Return True
        End Function

        ''' <summary>
        ''' The text of the active document, or Nothing after telling the user that the command needs an
        ''' open document.
        ''' </summary>
        Friend Shared Function GetActiveTextDocument(ByVal DteObject As EnvDTE80.DTE2) As EnvDTE.TextDocument
            If DteObject.ActiveDocument IsNot Nothing Then
                Dim txtDoc As EnvDTE.TextDocument = CType(DteObject.ActiveDocument.Object("TextDocument"), EnvDTE.TextDocument)
                If txtDoc IsNot Nothing Then Return txtDoc
            End If
            MsgBox("You must have a document open to invoke this command.")
            Return Nothing
        End Function

#End Region

#Region " Private Methods "

        ''' <summary>
        ''' Checks one identifier, without dots.
        ''' </summary>
        Private Shared Function IsValidIdentifier(ByVal Part As String) As Boolean
            If Part.Length = 0 Then
                Return False
            End If

            ' The first character must be a letter or an underscore.
            If Not (Char.IsLetter(Part(0)) OrElse Part(0) = "_"c) Then
                Return False
            End If

            ' A single underscore is the line continuation, not a name.
            If Part = "_" Then
                Return False
            End If

            For i As Integer = 1 To Part.Length - 1
                If Not (Char.IsLetterOrDigit(Part(i)) OrElse Part(i) = "_"c) Then
                    Return False
                End If
            Next

            Return True
        End Function

#End Region

    End Class
End Namespace
