Option Explicit On
Option Strict On

Imports System.Text.RegularExpressions
Imports EnvDTE
Imports EnvDTE80

Public Class PropertyGenerator
    Private Shared Function CreatePrivateField(ByVal startPoint As EditPoint, ByVal endPoint As EditPoint) As PrivateField
        ' Group 1 must start with an underscore and is greedy, so it ends at the last " As "
        ' on the line. Group 2 stops at the first character outside letters, digits, dots,
        ' commas, parentheses and spaces. "Private _Items As New List(Of String)" gives "_Items" and
        ' "List(Of String)". An initializer leaves a trailing space, as in "Integer " from
        ' "_Count As Integer = 0".
        Dim match As Match = Regex.Match(startPoint.GetText(endPoint), "Private (_.*)(?: As New | As )([A-Za-z0-9.(, )]*).*")
        If match.Success Then
            ' match.Value starts at "Private", so any indentation before it is not kept in
            ' PreviousValue.
            Return New PrivateField(match.Groups(1).Value, match.Groups(2).Value, startPoint, endPoint, match.Value)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Only lines that matched are written back, one per line, in sorted order.
    ''' </summary>
    Private Shared Function CreateNewPrivateDeclarations(ByVal fields As List(Of PrivateField)) As String
        Dim builder As New Text.StringBuilder(4096)
        For Each field As PrivateField In fields
            builder.AppendLine(field.PreviousValue)
        Next
        Return builder.ToString()
    End Function

    ''' <summary>
    ''' Each generated property has a "Gets or sets" summary, a getter and a setter, all on the
    ''' private field. The text has no indentation.
    ''' </summary>
    Private Shared Function CreateNewPropertyDeclarations(ByVal fields As List(Of PrivateField)) As String
        Dim builder As New Text.StringBuilder(4096)
        For Each field As PrivateField In fields
            builder.AppendLine("''' <summary>")
            builder.AppendLine("''' Gets or sets")
            builder.AppendLine("''' </summary>")
            builder.Append("Public Property ")
            ' The pattern guarantees a leading underscore, so "_Items" becomes the property
            ' "Items".
            builder.Append(field.Name.Substring(1))
            builder.Append("() As ")
            builder.AppendLine(field.PropertyType)
            builder.AppendLine("Get")
            builder.Append("Return Me.")
            builder.AppendLine(field.Name)
            builder.AppendLine("End Get")
            builder.Append("Set(ByVal value As ")
            builder.Append(field.PropertyType)
            builder.AppendLine(")")
            builder.Append("Me.")
            builder.Append(field.Name)
            builder.AppendLine(" = value")
            builder.AppendLine("End Set")
            builder.AppendLine("End Property")
            builder.AppendLine()
        Next
        Return builder.ToString()
    End Function

    ''' <summary>
    ''' The top line is always read, and every line up to and including the bottom line of the
    ''' selection is read, except a lower bottom line that the selection only reaches at its start.
    ''' </summary>
    Private Shared Function GetSelectedPrivates(ByVal selection As TextSelection) As List(Of PrivateField)
        Dim startPoint As EditPoint = selection.TopPoint.CreateEditPoint()
        Dim endPoint As EditPoint = selection.TopPoint.CreateEditPoint()
        endPoint.EndOfLine()
        Dim lastLine As Integer = selection.BottomPoint.Line
        If selection.BottomPoint.AtStartOfLine AndAlso lastLine > selection.TopPoint.Line Then
            lastLine -= 1
        End If
        Dim fields As New List(Of PrivateField)
        Do
            Dim field As PrivateField = CreatePrivateField(startPoint, endPoint)
            If field IsNot Nothing Then
                fields.Add(field)
            End If
            If endPoint.AtEndOfDocument Then Exit Do
            startPoint.LineDown()
            startPoint.StartOfLine()
            endPoint.LineDown()
            endPoint.EndOfLine()
        Loop Until startPoint.Line > lastLine
        ' Sorting by name gives the rewritten declarations and the properties the same
        ' alphabetical order.
        fields.Sort()
        Return fields
    End Function

    Public Shared Sub CreateProperties(ByVal dte As DTE2)
        Dim currentDocument As TextDocument = Nothing
        If dte.ActiveDocument IsNot Nothing Then
            currentDocument = DirectCast(dte.ActiveDocument.Object("TextDocument"), TextDocument)
        End If
        If currentDocument Is Nothing Then
            MsgBox("You must have a document open to invoke this command.")
            Return
        End If
        Dim selection As TextSelection = currentDocument.Selection
        If selection Is Nothing OrElse selection.IsEmpty Then
            MsgBox("You must have some private variables selected to invoke this command.")
            Return
        End If
        Dim fields As List(Of PrivateField) = GetSelectedPrivates(selection)
        ' This replaces the whole selection, so lines that did not match are dropped from the
        ' document.
        selection.Text = CreateNewPrivateDeclarations(fields)
        Clipboard.SetText(CreateNewPropertyDeclarations(fields))
        MsgBox("Properties have been copied to the clipboard.")
    End Sub

    ''' <summary>
    ''' This holds one parsed declaration line with its edit points. Instances sort by field
    ''' name.
    ''' </summary>
    Private Class PrivateField
        Implements IComparable(Of PrivateField)
        Private _EndPoint As EditPoint
        Private _Name As String
        Private _PropertyType As String
        Private _PreviousValue As String
        Private _StartPoint As EditPoint

        Public Sub New(ByVal name As String, ByVal propertyType As String, ByVal startPoint As EditPoint, ByVal endPoint As EditPoint, ByVal previousValue As String)
            _Name = name
            _PropertyType = propertyType
            _StartPoint = startPoint
            _EndPoint = endPoint
            _PreviousValue = previousValue
        End Sub

        Public ReadOnly Property EndPoint() As EditPoint
            Get
                Return _EndPoint
            End Get
        End Property

        Public ReadOnly Property Name() As String
            Get
                Return _Name
            End Get
        End Property

        Public ReadOnly Property PreviousValue() As String
            Get
                Return _PreviousValue
            End Get
        End Property

        Public ReadOnly Property PropertyType() As String
            Get
                Return _PropertyType
            End Get
        End Property

        Public ReadOnly Property StartPoint() As EditPoint
            Get
                Return _StartPoint
            End Get
        End Property

        ''' <summary>
        ''' Compares this field with another for sorting.
        ''' </summary>
        ''' <param name="other">The other field to compare to.</param>
        ''' <returns>Returns 0 if equal, a value &lt; 0 if less than other, a value &gt; 0 if greater than other.</returns>
        Public Function CompareTo(ByVal other As PrivateField) As Integer Implements IComparable(Of PrivateField).CompareTo
            ' This is a culture-sensitive string comparison, not an ordinal one.
            Return Me._Name.CompareTo(other._Name)
        End Function
    End Class
End Class
