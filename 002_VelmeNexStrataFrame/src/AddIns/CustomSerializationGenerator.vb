Imports System.Text.RegularExpressions
Imports EnvDTE
Imports EnvDTE80

'ICustomSerializable, as this generator writes it
'================================================
'No definition of ICustomSerializable ships with the add-in, so the generated code uses this plain
'shape; the project's SerializationHelper file declares it when the generator creates that file:
'
'    Public Interface ICustomSerializable
'        Sub Serialize(ByVal writer As System.IO.BinaryWriter)
'        Sub Deserialize(ByVal reader As System.IO.BinaryReader)
'    End Interface
'
'Serialize writes every instance field of the class ("Private _x As T" declarations, Shared,
'Const and ReadOnly fields left out) in declaration order; Deserialize reads them back in the same
'order. Value types with a BinaryWriter.Write overload are written as is (Date as ToBinary, Guid
'as its 16 bytes, TimeSpan as Ticks); String and Byte() carry a leading "is not Nothing" flag; any
'other type goes through a BinaryFormatter on the underlying stream, behind the same flag.
'
'The three commands differ only in how the two members are declared:
'  Implement_ICustomSerializable              Public Sub ... Implements ICustomSerializable.X
'                                             (not overridable), and "Implements ICustomSerializable"
'                                             is added to the class.
'  Implement_ICustomSerializable_Overridable  Public Overridable Sub ... Implements ...; the class
'                                             gets "Implements ICustomSerializable" too.
'  Implement_ICustomSerializable_Override     Public Overrides Sub ...; the base class implements
'                                             the interface, and each member calls MyBase first.
'
'SerializationHelper
'===================
'With UpdateHelper, the class is also registered under a new GUID in the project's
'SerializationHelper.vb: one line "Register(New Guid("..."), GetType(<Namespace>.<Class>))" is added
'at the end of its RegisterTypes method. When the project has no such file, the generator writes
'one in the project folder (holding ICustomSerializable and the SerializationHelper class) and adds
'it to the project. SerializationHelper.WriteObject writes an object's GUID and then its fields;
'ReadObject reads the GUID, creates the registered class and lets it read its fields.

Namespace AddIns
    ''' <summary>
    ''' Writes the members that implement ICustomSerializable into the class of the active
    ''' document (see the notes at the top of this file for the shape of the generated code).
    ''' </summary>
    Public NotInheritable Class CustomSerializationGenerator

        Private Const HELPER_FILE_NAME As String = "SerializationHelper.vb"
        Private Const INTERFACE_NAME As String = "ICustomSerializable"

        ''' <summary>
        ''' How the generated members are declared.
        ''' </summary>
        Private Enum MemberStyle
            ''' <summary>Public, Implements ICustomSerializable.X.</summary>
            Implementing
            ''' <summary>Public Overridable, Implements ICustomSerializable.X.</summary>
            ImplementingOverridable
            ''' <summary>Public Overrides, calling MyBase first.</summary>
            Overriding
        End Enum

        Private Sub New()
            'blank to keep this class from being instanciated
        End Sub

#Region " Public Methods "

        ''' <summary>
        ''' Implements ICustomSerializable with members that are neither overridable nor overrides.
        ''' </summary>
        ''' <param name="UpdateHelper">True to register the class in the project's SerializationHelper file.</param>
        Public Shared Sub Implement_ICustomSerializable(ByVal DteObject As DTE2, ByVal UpdateHelper As Boolean)
            Generate(DteObject, UpdateHelper, MemberStyle.Implementing)
        End Sub

        ''' <summary>
        ''' Implements ICustomSerializable with Overridable members, for classes that others inherit.
        ''' </summary>
        ''' <param name="UpdateHelper">True to register the class in the project's SerializationHelper file.</param>
        Public Shared Sub Implement_ICustomSerializable_Overridable(ByVal DteObject As DTE2, ByVal UpdateHelper As Boolean)
            Generate(DteObject, UpdateHelper, MemberStyle.ImplementingOverridable)
        End Sub

        ''' <summary>
        ''' Overrides the members of a base class that implements ICustomSerializable as overridable;
        ''' the base members run first.
        ''' </summary>
        ''' <param name="UpdateHelper">True to register the class in the project's SerializationHelper file.</param>
        Public Shared Sub Implement_ICustomSerializable_Override(ByVal DteObject As DTE2, ByVal UpdateHelper As Boolean)
            Generate(DteObject, UpdateHelper, MemberStyle.Overriding)
        End Sub

#End Region

#Region " Generation "

        ''' <summary>
        ''' Finds the class (the innermost one around the caret, else the first of the document),
        ''' writes the members before its End Class, adds the Implements line when the style needs
        ''' it and, with UpdateHelper, registers the class. Failures are shown in the framework's
        ''' exception dialog.
        ''' </summary>
        Private Shared Sub Generate(ByVal DteObject As DTE2, ByVal UpdateHelper As Boolean, ByVal Style As MemberStyle)
            Try
                GenerateInternal(DteObject, UpdateHelper, Style)
            Catch ex As Exception
                VelmeNex.StrataFrame.Application.StrataFrameApplication.ShowRedExceptionDialog(ex)
            End Try
        End Sub

        Private Shared Sub GenerateInternal(ByVal DteObject As DTE2, ByVal UpdateHelper As Boolean, ByVal Style As MemberStyle)
            Dim txtDoc As TextDocument = AddInBasics.GetActiveTextDocument(DteObject)
            If txtDoc Is Nothing Then Return

            Dim fullText As String = txtDoc.StartPoint.CreateEditPoint().GetText(txtDoc.EndPoint)
            Dim newLine As String = GetNewLine(fullText)
            Dim lines() As String = SplitLines(fullText)
            Dim classes As List(Of ClassBlock) = FindClasses(lines)
            Dim target As ClassBlock = PickClass(classes, txtDoc.Selection.TopPoint.Line)

            If target Is Nothing Then
                MsgBox("No class was found in the active document.")
                Return
            End If

            ' A second run would declare the members twice.
            For i As Integer = target.StartLine To target.EndLine
                If Regex.IsMatch(lines(i - 1), "^\s*[^']*\bSub\s+Serialize\s*\(", RegexOptions.IgnoreCase) Then
                    MsgBox("The class " & target.Name & " already has a Serialize method.")
                    Return
                End If
            Next

            Dim memberIndent As String = GetIndent(lines(target.StartLine - 1)) & "    "
            Dim code As String = CreateMembers(target.Fields, Style, memberIndent, newLine)

            ' The bottom edit goes first, so the line numbers above it stay valid.
            Dim ep As EditPoint = txtDoc.StartPoint.CreateEditPoint()
            ep.MoveToLineAndOffset(target.EndLine, 1)
            ep.Insert(code)

            If Style <> MemberStyle.Overriding AndAlso Not ImplementsInterface(lines, target) Then
                ep.MoveToLineAndOffset(GetImplementsLine(lines, target), 1)
                ep.Insert(memberIndent & "Implements " & INTERFACE_NAME & newLine)
            End If

            If UpdateHelper Then
                RegisterWithHelper(DteObject, target.FullName)
            End If
        End Sub

        ''' <summary>
        ''' The #Region holding Serialize and Deserialize, followed by a blank line.
        ''' </summary>
        Private Shared Function CreateMembers(ByVal Fields As List(Of FieldInfo), ByVal Style As MemberStyle, ByVal Indent As String, ByVal NewLine As String) As String
            Dim body As String = Indent & "    "
            Dim needsFormatter As Boolean = False
            Dim writeLines As New List(Of String)
            Dim readLines As New List(Of String)

            For Each fld As FieldInfo In Fields
                If AddFieldCode(fld, writeLines, readLines) Then
                    needsFormatter = True
                End If
            Next

            Dim sb As New Text.StringBuilder(4096)
            sb.Append(NewLine)
            sb.Append(Indent).Append("#Region "" ").Append(INTERFACE_NAME).Append(" """).Append(NewLine)
            sb.Append(NewLine)

            AppendMember(sb, "Writes the fields of this object to the writer, in declaration order.", "Serialize", "writer", "System.IO.BinaryWriter", Style, needsFormatter, writeLines, Indent, body, NewLine)
            AppendMember(sb, "Reads the fields of this object back from the reader, in the order Serialize wrote them.", "Deserialize", "reader", "System.IO.BinaryReader", Style, needsFormatter, readLines, Indent, body, NewLine)

            sb.Append(Indent).Append("#End Region").Append(NewLine)
            sb.Append(NewLine)

            Return sb.ToString()
        End Function

        ''' <summary>
        ''' "Public [Overridable|Overrides] Sub Name(ByVal param) [Implements ICustomSerializable.Name]"
        ''' </summary>
        ''' <summary>
        ''' Appends one generated member: its summary, declaration, the MyBase call when it overrides,
        ''' the formatter when a field needs it, and its lines.
        ''' </summary>
        Private Shared Sub AppendMember(ByVal sb As Text.StringBuilder, ByVal Summary As String, ByVal Name As String, ByVal ParameterName As String, ByVal ParameterType As String, ByVal Style As MemberStyle, ByVal needsFormatter As Boolean, ByVal lines As List(Of String), ByVal Indent As String, ByVal body As String, ByVal NewLine As String)
            sb.Append(Indent).Append("''' <summary>").Append(NewLine)
            sb.Append(Indent).Append("''' ").Append(Summary).Append(NewLine)
            sb.Append(Indent).Append("''' </summary>").Append(NewLine)
            sb.Append(Indent).Append(GetDeclaration(Name, ParameterName & " As " & ParameterType, Style)).Append(NewLine)
            If Style = MemberStyle.Overriding Then
                sb.Append(body).Append("MyBase.").Append(Name).Append("(").Append(ParameterName).Append(")").Append(NewLine)
            End If
            If needsFormatter Then
                sb.Append(body).Append("Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()").Append(NewLine)
            End If
            For Each ln As String In lines
                sb.Append(body).Append(ln).Append(NewLine)
            Next
            sb.Append(Indent).Append("End Sub").Append(NewLine)
            sb.Append(NewLine)
        End Sub

        Private Shared Function GetDeclaration(ByVal Name As String, ByVal Parameter As String, ByVal Style As MemberStyle) As String
            Select Case Style
                Case MemberStyle.ImplementingOverridable
                    Return "Public Overridable Sub " & Name & "(ByVal " & Parameter & ") Implements " & INTERFACE_NAME & "." & Name
                Case MemberStyle.Overriding
                    Return "Public Overrides Sub " & Name & "(ByVal " & Parameter & ")"
                Case Else
                    Return "Public Sub " & Name & "(ByVal " & Parameter & ") Implements " & INTERFACE_NAME & "." & Name
            End Select
        End Function

        ''' <summary>
        ''' Adds the write and read statements of one field. Returns True when they use the
        ''' BinaryFormatter, which the methods then declare.
        ''' </summary>
        Private Shared Function AddFieldCode(ByVal Field As FieldInfo, ByVal WriteLines As List(Of String), ByVal ReadLines As List(Of String)) As Boolean
            Dim f As String = "Me." & Field.Name
            Dim key As String = Field.TypeName.Replace(" ", "")
            If key.StartsWith("Global.", StringComparison.OrdinalIgnoreCase) Then key = key.Substring(7)
            If key.StartsWith("System.", StringComparison.OrdinalIgnoreCase) Then key = key.Substring(7)

            Dim reader As String = Nothing
            Select Case key.ToLowerInvariant()
                Case "boolean" : reader = "ReadBoolean"
                Case "byte" : reader = "ReadByte"
                Case "sbyte" : reader = "ReadSByte"
                Case "char" : reader = "ReadChar"
                Case "short", "int16" : reader = "ReadInt16"
                Case "ushort", "uint16" : reader = "ReadUInt16"
                Case "integer", "int32" : reader = "ReadInt32"
                Case "uinteger", "uint32" : reader = "ReadUInt32"
                Case "long", "int64" : reader = "ReadInt64"
                Case "ulong", "uint64" : reader = "ReadUInt64"
                Case "single" : reader = "ReadSingle"
                Case "double" : reader = "ReadDouble"
                Case "decimal" : reader = "ReadDecimal"

                Case "string"
                    WriteLines.Add("writer.Write(" & f & " IsNot Nothing)")
                    WriteLines.Add("If " & f & " IsNot Nothing Then writer.Write(" & f & ")")
                    ReadLines.Add("If reader.ReadBoolean() Then " & f & " = reader.ReadString() Else " & f & " = Nothing")
                    Return False

                Case "date", "datetime"
                    WriteLines.Add("writer.Write(" & f & ".ToBinary())")
                    ReadLines.Add(f & " = System.DateTime.FromBinary(reader.ReadInt64())")
                    Return False

                Case "guid"
                    WriteLines.Add("writer.Write(" & f & ".ToByteArray())")
                    ReadLines.Add(f & " = New System.Guid(reader.ReadBytes(16))")
                    Return False

                Case "timespan"
                    WriteLines.Add("writer.Write(" & f & ".Ticks)")
                    ReadLines.Add(f & " = New System.TimeSpan(reader.ReadInt64())")
                    Return False

                Case "byte()"
                    WriteLines.Add("writer.Write(" & f & " IsNot Nothing)")
                    WriteLines.Add("If " & f & " IsNot Nothing Then writer.Write(" & f & ".Length) : writer.Write(" & f & ")")
                    ReadLines.Add("If reader.ReadBoolean() Then " & f & " = reader.ReadBytes(reader.ReadInt32()) Else " & f & " = Nothing")
                    Return False
            End Select

            If reader IsNot Nothing Then
                WriteLines.Add("writer.Write(" & f & ")")
                ReadLines.Add(f & " = reader." & reader & "()")
                Return False
            End If

            ' Any other type: IsNothing works for value and reference types alike.
            WriteLines.Add("writer.Write(Not IsNothing(" & f & "))")
            WriteLines.Add("If Not IsNothing(" & f & ") Then formatter.Serialize(writer.BaseStream, " & f & ")")
            ReadLines.Add("If reader.ReadBoolean() Then " & f & " = CType(formatter.Deserialize(reader.BaseStream), " & Field.TypeName & ") Else " & f & " = Nothing")
            Return True
        End Function

#End Region

#Region " Parsing "

        ''' <summary>
        ''' One Class ... End Class block of the document. Lines are 1-based.
        ''' </summary>
        Private Class ClassBlock
            Public Name As String
            Public FullName As String
            Public StartLine As Integer
            Public EndLine As Integer
            Public Fields As New List(Of FieldInfo)
        End Class

        ''' <summary>
        ''' One "Private _x As T" field.
        ''' </summary>
        Private Class FieldInfo
            Public Name As String
            Public TypeName As String
        End Class

        ''' <summary>
        ''' Walks the lines once, keeping the open Namespace and type blocks on stacks. Every
        ''' Class becomes a ClassBlock whose FullName holds the document's namespaces and outer
        ''' classes ("Business.Order.Line"), relative to the project's root namespace. Field lines
        ''' are given to the class only while that class is the innermost open type.
        ''' </summary>
        Private Shared Function FindClasses(ByVal Lines() As String) As List(Of ClassBlock)
            Dim result As New List(Of ClassBlock)
            Dim namespaces As New List(Of String)
            Dim types As New List(Of Object)      ' ClassBlock, or the keyword of another type block

            Dim nsStart As New Regex("^\s*Namespace\s+([\w.]+)", RegexOptions.IgnoreCase)
            Dim nsEnd As New Regex("^\s*End\s+Namespace\b", RegexOptions.IgnoreCase)
            Dim typeStart As New Regex("^\s*(?:(?:Partial|Public|Private|Protected|Friend|Shadows|MustInherit|NotInheritable)\s+)*(Class|Structure|Module|Interface)\s+(\w+)", RegexOptions.IgnoreCase)
            Dim typeEnd As New Regex("^\s*End\s+(Class|Structure|Module|Interface)\b", RegexOptions.IgnoreCase)
            Dim field As New Regex("^\s*Private\s+([A-Za-z_]\w*)\s+As\s+(New\s+)?(.*)$", RegexOptions.IgnoreCase)

            For i As Integer = 0 To Lines.Length - 1
                Dim ln As String = Lines(i)
                Dim m As Match

                If nsEnd.IsMatch(ln) Then
                    If namespaces.Count > 0 Then namespaces.RemoveAt(namespaces.Count - 1)
                    Continue For
                End If

                m = nsStart.Match(ln)
                If m.Success Then
                    namespaces.Add(m.Groups(1).Value)
                    Continue For
                End If

                m = typeEnd.Match(ln)
                If m.Success Then
                    If types.Count > 0 Then
                        Dim closing As ClassBlock = TryCast(types(types.Count - 1), ClassBlock)
                        If closing IsNot Nothing Then closing.EndLine = i + 1
                        types.RemoveAt(types.Count - 1)
                    End If
                    Continue For
                End If

                m = typeStart.Match(ln)
                If m.Success Then
                    If m.Groups(1).Value.Equals("Class", StringComparison.OrdinalIgnoreCase) Then
                        Dim cls As New ClassBlock
                        cls.Name = m.Groups(2).Value
                        cls.FullName = GetFullName(namespaces, types, cls.Name)
                        cls.StartLine = i + 1
                        result.Add(cls)
                        types.Add(cls)
                    Else
                        types.Add(m.Groups(1).Value)
                    End If
                    Continue For
                End If

                If types.Count > 0 Then
                    Dim current As ClassBlock = TryCast(types(types.Count - 1), ClassBlock)
                    m = field.Match(ln)
                    If current IsNot Nothing AndAlso m.Success Then
                        Dim typeName As String = ReadTypeName(m.Groups(3).Value, m.Groups(2).Success)
                        If typeName.Length > 0 Then
                            Dim fld As New FieldInfo
                            fld.Name = m.Groups(1).Value
                            fld.TypeName = typeName
                            current.Fields.Add(fld)
                        End If
                    End If
                End If
            Next

            ' A class left open (unfinished code) has no End Class to write before.
            result.RemoveAll(Function(c As ClassBlock) c.EndLine = 0)
            Return result
        End Function

        Private Shared Function GetFullName(ByVal Namespaces As List(Of String), ByVal Types As List(Of Object), ByVal Name As String) As String
            Dim parts As New List(Of String)(Namespaces)
            For Each t As Object In Types
                Dim outer As ClassBlock = TryCast(t, ClassBlock)
                If outer IsNot Nothing Then parts.Add(outer.Name)
            Next
            parts.Add(Name)
            Return String.Join(".", parts.ToArray())
        End Function

        ''' <summary>
        ''' Reads the type at the start of the text after "As": a dotted name, an optional
        ''' "(Of ...)" list, "()" for an array (not after New, where it is the argument list) and
        ''' "?" for a nullable. "List(Of String) = Nothing" gives "List(Of String)". Returns ""
        ''' when no type is found.
        ''' </summary>
        Private Shared Function ReadTypeName(ByVal Text As String, ByVal IsNew As Boolean) As String
            Dim i As Integer = 0
            Dim s As String = Text.Trim()

            While i < s.Length AndAlso (Char.IsLetterOrDigit(s(i)) OrElse s(i) = "_"c OrElse s(i) = "."c)
                i += 1
            End While
            If i = 0 Then Return String.Empty

            ' Generic arguments, with nested parentheses.
            If i < s.Length AndAlso s(i) = "("c AndAlso s.Substring(i + 1).TrimStart().StartsWith("Of ", StringComparison.OrdinalIgnoreCase) Then
                Dim depth As Integer = 0
                Do While i < s.Length
                    If s(i) = "("c Then depth += 1
                    If s(i) = ")"c Then depth -= 1
                    i += 1
                    If depth = 0 Then Exit Do
                Loop
            End If

            If Not IsNew AndAlso s.Length >= i + 2 AndAlso s.Substring(i, 2) = "()" Then
                i += 2
            End If
            If i < s.Length AndAlso s(i) = "?"c Then
                i += 1
            End If

            Return s.Substring(0, i)
        End Function

        ''' <summary>
        ''' The innermost class whose lines hold the caret; the first class of the document when
        ''' the caret is outside every class; Nothing when there is no class.
        ''' </summary>
        Private Shared Function PickClass(ByVal Classes As List(Of ClassBlock), ByVal CaretLine As Integer) As ClassBlock
            Dim best As ClassBlock = Nothing
            For Each cls As ClassBlock In Classes
                If cls.StartLine <= CaretLine AndAlso CaretLine <= cls.EndLine Then
                    If best Is Nothing OrElse cls.StartLine > best.StartLine Then best = cls
                End If
            Next
            If best Is Nothing AndAlso Classes.Count > 0 Then
                best = Classes(0)
                For Each cls As ClassBlock In Classes
                    If cls.StartLine < best.StartLine Then best = cls
                Next
            End If
            Return best
        End Function

        ''' <summary>
        ''' True when an Implements line right below the class line already names the interface.
        ''' </summary>
        Private Shared Function ImplementsInterface(ByVal Lines() As String, ByVal Target As ClassBlock) As Boolean
            Dim pattern As New Regex("^\s*Implements\b.*\b" & INTERFACE_NAME & "\b", RegexOptions.IgnoreCase)
            For i As Integer = Target.StartLine + 1 To GetImplementsLine(Lines, Target) - 1
                If pattern.IsMatch(Lines(i - 1)) Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' The line an Implements statement goes on: the first line after the class line and its
        ''' Inherits/Implements lines (VB wants Inherits first, then Implements, then members).
        ''' </summary>
        Private Shared Function GetImplementsLine(ByVal Lines() As String, ByVal Target As ClassBlock) As Integer
            Dim lineNo As Integer = Target.StartLine + 1
            Dim header As New Regex("^\s*(Inherits|Implements)\b", RegexOptions.IgnoreCase)
            While lineNo < Target.EndLine AndAlso header.IsMatch(Lines(lineNo - 1))
                lineNo += 1
            End While
            Return lineNo
        End Function

        Private Shared Function GetIndent(ByVal Line As String) As String
            Return Line.Substring(0, Line.Length - Line.TrimStart().Length)
        End Function

        Private Shared Function GetNewLine(ByVal Text As String) As String
            If Text.Contains(vbCrLf) OrElse Not Text.Contains(vbLf) Then Return vbCrLf
            Return vbLf
        End Function

        Private Shared Function SplitLines(ByVal Text As String) As String()
            Dim lines() As String = Text.Split(New Char() {ControlChars.Lf})
            For i As Integer = 0 To lines.Length - 1
                lines(i) = lines(i).TrimEnd(ControlChars.Cr)
            Next
            Return lines
        End Function

#End Region

#Region " Serialization Helper "

        ''' <summary>
        ''' Adds "Register(New Guid("&lt;new GUID&gt;"), GetType(FullName))" to the project's
        ''' SerializationHelper file, writing that file first when the project has none. A class
        ''' that is already registered is left alone.
        ''' </summary>
        Private Shared Sub RegisterWithHelper(ByVal DteObject As DTE2, ByVal FullName As String)
            Dim project As Project = Nothing
            Try
                project = DteObject.ActiveDocument.ProjectItem.ContainingProject
            Catch ex As Exception
                project = Nothing
            End Try
            If project Is Nothing Then
                MsgBox("The active document is not part of a project, so the SerializationHelper file was not updated.")
                Return
            End If

            Dim registration As String = "Register(New System.Guid(""" & Guid.NewGuid().ToString("D") & """), GetType(" & FullName & "))"
            Dim helperItem As ProjectItem = FindProjectItem(project.ProjectItems, HELPER_FILE_NAME)

            If helperItem Is Nothing Then
                ' No helper in the project: write (or complete) the file beside the project file
                ' and add it.
                Dim path As String = IO.Path.Combine(IO.Path.GetDirectoryName(project.FullName), HELPER_FILE_NAME)
                Dim text As String
                If IO.File.Exists(path) Then
                    text = IO.File.ReadAllText(path)
                Else
                    text = CreateHelperText()
                End If

                If Not IsRegistered(text, FullName) Then
                    Dim newLine As String = GetNewLine(text)
                    Dim lines As New List(Of String)(SplitLines(text))
                    Dim lineNo As Integer = FindRegistrationLine(lines.ToArray())
                    If lineNo = 0 Then
                        ReportMissingRegisterTypes(registration)
                        Return
                    End If
                    lines.Insert(lineNo - 1, GetIndent(lines(lineNo - 1)) & "    " & registration)
                    IO.File.WriteAllText(path, String.Join(newLine, lines.ToArray()))
                End If

                project.ProjectItems.AddFromFile(path)
                Return
            End If

            ' The helper is in the project: edit it in the editor, and save and close it again
            ' when it was not open before.
            Dim wasClosed As Boolean = Not helperItem.IsOpen(EnvDTE.Constants.vsViewKindAny)
            Dim wnd As Window = helperItem.Open(EnvDTE.Constants.vsViewKindCode)
            Dim helperDoc As TextDocument = CType(helperItem.Document.Object("TextDocument"), TextDocument)
            Dim helperText As String = helperDoc.StartPoint.CreateEditPoint().GetText(helperDoc.EndPoint)

            If Not IsRegistered(helperText, FullName) Then
                Dim helperLines() As String = SplitLines(helperText)
                Dim lineNo As Integer = FindRegistrationLine(helperLines)
                If lineNo = 0 Then
                    ReportMissingRegisterTypes(registration)
                Else
                    Dim ep As EditPoint = helperDoc.StartPoint.CreateEditPoint()
                    ep.MoveToLineAndOffset(lineNo, 1)
                    ep.Insert(GetIndent(helperLines(lineNo - 1)) & "    " & registration & GetNewLine(helperText))
                End If
            End If

            If wasClosed Then
                wnd.Close(vsSaveChanges.vsSaveChangesYes)
            End If
        End Sub

        ''' <summary>
        ''' Depth-first search of the project's items for a file of that name (ignoring case and
        ''' folder). Returns Nothing when there is none.
        ''' </summary>
        Private Shared Function FindProjectItem(ByVal Items As ProjectItems, ByVal FileName As String) As ProjectItem
            If Items Is Nothing Then Return Nothing

            For Each item As ProjectItem In Items
                ' EnvDTE FileNames is indexed from 1 to FileCount.
                For x As Short = 1 To item.FileCount
                    If IO.Path.GetFileName(item.FileNames(x)).Equals(FileName, StringComparison.OrdinalIgnoreCase) Then
                        Return item
                    End If
                Next

                Dim found As ProjectItem = FindProjectItem(item.ProjectItems, FileName)
                If found IsNot Nothing Then Return found
            Next

            Return Nothing
        End Function

        Private Shared Function IsRegistered(ByVal HelperText As String, ByVal FullName As String) As Boolean
            Return Regex.IsMatch(HelperText, "GetType\(\s*" & Regex.Escape(FullName) & "\s*\)", RegexOptions.IgnoreCase)
        End Function

        ''' <summary>
        ''' The 1-based number of the "End Sub" line of the helper's RegisterTypes method, before
        ''' which a registration goes; 0 when the file has no such method.
        ''' </summary>
        Private Shared Function FindRegistrationLine(ByVal Lines() As String) As Integer
            Dim start As New Regex("^\s*[^']*\bSub\s+RegisterTypes\s*\(", RegexOptions.IgnoreCase)
            Dim endSub As New Regex("^\s*End\s+Sub\b", RegexOptions.IgnoreCase)

            For i As Integer = 0 To Lines.Length - 1
                If start.IsMatch(Lines(i)) Then
                    For j As Integer = i + 1 To Lines.Length - 1
                        If endSub.IsMatch(Lines(j)) Then Return j + 1
                    Next
                    Return 0
                End If
            Next
            Return 0
        End Function

        Private Shared Sub ReportMissingRegisterTypes(ByVal Registration As String)
            Clipboard.SetText(Registration)
            MsgBox("The " & HELPER_FILE_NAME & " file has no RegisterTypes method, so the class was not registered. The registration has been copied to the clipboard:" & vbCrLf & vbCrLf & Registration)
        End Sub

        ''' <summary>
        ''' A new SerializationHelper.vb, in the project's root namespace, with an empty
        ''' RegisterTypes method.
        ''' </summary>
        Private Shared Function CreateHelperText() As String
            Dim sb As New Text.StringBuilder(4096)
            sb.AppendLine("''' <summary>")
            sb.AppendLine("''' A class that writes its own fields to a BinaryWriter and reads them back, in the same order,")
            sb.AppendLine("''' from a BinaryReader.")
            sb.AppendLine("''' </summary>")
            sb.AppendLine("Public Interface ICustomSerializable")
            sb.AppendLine("    Sub Serialize(ByVal writer As System.IO.BinaryWriter)")
            sb.AppendLine("    Sub Deserialize(ByVal reader As System.IO.BinaryReader)")
            sb.AppendLine("End Interface")
            sb.AppendLine()
            sb.AppendLine("''' <summary>")
            sb.AppendLine("''' Gives each ICustomSerializable class a fixed GUID, so a stream names the class of the object")
            sb.AppendLine("''' that follows by its GUID. The ""Implement ICustomSerializable"" commands add one Register line")
            sb.AppendLine("''' per class to RegisterTypes.")
            sb.AppendLine("''' </summary>")
            sb.AppendLine("Public NotInheritable Class SerializationHelper")
            sb.AppendLine()
            sb.AppendLine("    Private Shared ReadOnly _TypesById As New System.Collections.Generic.Dictionary(Of System.Guid, System.Type)")
            sb.AppendLine("    Private Shared ReadOnly _IdsByType As New System.Collections.Generic.Dictionary(Of System.Type, System.Guid)")
            sb.AppendLine()
            sb.AppendLine("    Shared Sub New()")
            sb.AppendLine("        RegisterTypes()")
            sb.AppendLine("    End Sub")
            sb.AppendLine()
            sb.AppendLine("    Private Sub New()")
            sb.AppendLine("    End Sub")
            sb.AppendLine()
            sb.AppendLine("    ''' <summary>")
            sb.AppendLine("    ''' One line per ICustomSerializable class. A GUID, once given, must not change.")
            sb.AppendLine("    ''' </summary>")
            sb.AppendLine("    Private Shared Sub RegisterTypes()")
            sb.AppendLine("    End Sub")
            sb.AppendLine()
            sb.AppendLine("    Public Shared Sub Register(ByVal id As System.Guid, ByVal type As System.Type)")
            sb.AppendLine("        _TypesById(id) = type")
            sb.AppendLine("        _IdsByType(type) = id")
            sb.AppendLine("    End Sub")
            sb.AppendLine()
            sb.AppendLine("    ''' <summary>")
            sb.AppendLine("    ''' Writes the GUID of the object's class (Guid.Empty for Nothing), then the object's fields.")
            sb.AppendLine("    ''' </summary>")
            sb.AppendLine("    Public Shared Sub WriteObject(ByVal writer As System.IO.BinaryWriter, ByVal value As ICustomSerializable)")
            sb.AppendLine("        If value Is Nothing Then")
            sb.AppendLine("            writer.Write(System.Guid.Empty.ToByteArray())")
            sb.AppendLine("        Else")
            sb.AppendLine("            writer.Write(_IdsByType(value.GetType()).ToByteArray())")
            sb.AppendLine("            value.Serialize(writer)")
            sb.AppendLine("        End If")
            sb.AppendLine("    End Sub")
            sb.AppendLine()
            sb.AppendLine("    ''' <summary>")
            sb.AppendLine("    ''' Reads what WriteObject wrote: creates the registered class (it needs a constructor")
            sb.AppendLine("    ''' without parameters) and lets it read its fields.")
            sb.AppendLine("    ''' </summary>")
            sb.AppendLine("    Public Shared Function ReadObject(ByVal reader As System.IO.BinaryReader) As ICustomSerializable")
            sb.AppendLine("        Dim id As New System.Guid(reader.ReadBytes(16))")
            sb.AppendLine("        If id = System.Guid.Empty Then Return Nothing")
            sb.AppendLine("        Dim value As ICustomSerializable = CType(System.Activator.CreateInstance(_TypesById(id)), ICustomSerializable)")
            sb.AppendLine("        value.Deserialize(reader)")
            sb.AppendLine("        Return value")
            sb.AppendLine("    End Function")
            sb.AppendLine()
            sb.AppendLine("End Class")
            Return sb.ToString().Replace(Environment.NewLine, vbCrLf)
        End Function

#End Region

    End Class
End Namespace
