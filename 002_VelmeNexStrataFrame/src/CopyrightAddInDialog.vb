Imports EnvDTE
Imports EnvDTE80
Imports System
Imports System.Windows.Forms
Imports System.Threading

Imports VelmeNex.StrataFrame.Extensibility

Public Class CopyrightAddInDialog
    Inherits System.Windows.Forms.Form

    Private _ProgressCurrent As Integer
    Private _ProgressMax As Integer
    Private _DTE As DTE2
    Private _IsComplete As Boolean = False
    Private _CopyrightText As String

    ''' <summary>
    ''' A file counts as already stamped only when its first line equals this string exactly, and a
    ''' second occurrence closes the header.
    ''' </summary>
    Private Const DELIMITER As String = "'============================================================================================"

#Region " Constructor "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub
#End Region

#Region " Designer Defined Items "

    ''' <summary>
    ''' _DTE must be set before CalculateProgressMax runs, and the text is copied here on the UI
    ''' thread because the worker reads _CopyrightText, not the control.
    ''' </summary>
    Private Sub cmbWriteProgress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbWriteProgress.Click

        Dim thread As System.Threading.Thread = New System.Threading.Thread(AddressOf WriteCopyrightToFiles)
        _DTE = ExtensibilityBasics.GetCurrentDTE

        CalculateProgressMax()

        ControlBox = False
        _IsComplete = False
        _ProgressCurrent = 0
        _CopyrightText = txtCopyright.Text

        thread.Start()

    End Sub

#End Region

    Private Sub CalculateProgressMax()
        Dim cntProject As Integer
        Dim cntProjectItem As Integer
        Dim prjProject As Project
        Dim prjItem As ProjectItem

        ' Starting at 1 leaves room for the final "Done." increment, so three .vb files give a
        ' maximum of 4 and the bar ends full.
        _ProgressMax = 1

        'loop thru the projects
        For cntProject = 1 To _DTE.Solution.Projects.Count
            prjProject = _DTE.Solution.Projects.Item(cntProject)

            'loop through each project item
            For cntProjectItem = 1 To prjProject.ProjectItems.Count
                prjItem = prjProject.ProjectItems.Item(cntProjectItem)

                CalculateProgressMax(prjItem)

            Next cntProjectItem
        Next cntProject

        prgProgress.Maximum = _ProgressMax
    End Sub

    Private Sub CalculateProgressMax(ByVal Item As ProjectItem)
        Dim prjItem As ProjectItem
        Dim cntProjectItem As Integer

        ' Uses the same name test as WriteCopyright, so each counted item produces exactly one
        ' progress increment.
        If (Item.Name.EndsWith(".vb") = True) Then _
            _ProgressMax += 1

        For cntProjectItem = 1 To Item.ProjectItems.Count
            prjItem = Item.ProjectItems.Item(cntProjectItem)
            CalculateProgressMax(prjItem)
        Next cntProjectItem
    End Sub

    Private Sub WriteCopyrightToFiles()
        Dim cntProject As Integer
        Dim cntProjectItem As Integer
        Dim prjProject As Project
        Dim prjItem As ProjectItem

        'loop thru the projects
        For cntProject = 1 To _DTE.Solution.Projects.Count
            prjProject = _DTE.Solution.Projects.Item(cntProject)

            'loop through each project item
            For cntProjectItem = 1 To prjProject.ProjectItems.Count
                prjItem = prjProject.ProjectItems.Item(cntProjectItem)
                WriteCopyright(prjItem)
            Next cntProjectItem
        Next cntProject

        Try
            IncrementProgress("Done.")
            ' Complete ignores its argument; the placeholder object only satisfies the
            ' SyncDelegate signature.
            Invoke(New SyncDelegate(AddressOf Complete), New Object() {New Object})
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Complete(ByVal obj As Object)
        ControlBox = True
    End Sub

    ''' <summary>
    ''' Runs on the worker thread; Invoke waits while the UI thread sets the controls.
    ''' </summary>
    Private Sub IncrementProgress(ByVal FileName As String)
        _ProgressCurrent += 1

        Invoke(New SyncDelegate(AddressOf SetProgressBar), New Object() {_ProgressCurrent})
        Invoke(New SyncDelegate(AddressOf SetLabelText), New Object() {FileName})
    End Sub

    Private Sub SetProgressBar(ByVal Value As Object)
        prgProgress.Value = CType(Value, Integer)
    End Sub

    Private Sub SetLabelText(ByVal Value As Object)
        lblProgress.Text = CType(Value, String)
    End Sub

    Private Sub WriteCopyright(ByVal Item As ProjectItem)
        Try
            Dim epoint2_Point1 As EnvDTE80.EditPoint2
            Dim epoint2_Point2 As EnvDTE80.EditPoint2
            Dim cntX As Integer
            Dim win As Window2 = Nothing
            Dim bCopyrightExists As Boolean = False
            Dim prjItem As ProjectItem
            Dim cntProjectItem As Integer

            'check to see if its a class
            If (Item.Name.EndsWith(".vb") = True) Then
                IncrementProgress(Item.Name)
                ' Only files not already open get a window, so win stays Nothing for open files
                ' and the later Close call throws into its empty Catch.
                If (Item.IsOpen(Constants.vsViewKindAny) = False) Then
                    win = CType(Item.Open(Constants.vsViewKindPrimary), Window2)
                End If

                epoint2_Point1 = CType(CType(Item.Document.Object, TextDocument).CreateEditPoint, EditPoint2)
                epoint2_Point1.StartOfDocument()

                If (epoint2_Point1.GetLines(1, 2).Equals(DELIMITER) = True) Then
                    'look for the blank line after the comment header
                    cntX = 1
                    ' The loop has no other exit; it stops on a closing delimiter or when GetLines
                    ' throws, which leaves bCopyrightExists False.
                    Try
                        Do While Not (1 = 0)
                            If (epoint2_Point1.GetLines(cntX + 1, cntX + 2).Equals(DELIMITER) = True) Then
                                bCopyrightExists = True
                                cntX += 1
                                Do While (Not (1 = 0))
                                    If (epoint2_Point1.GetLines(cntX + 1, cntX + 2).Trim.Length = 0) Then Exit Do
                                    cntX += 1
                                Loop
                                Exit Do
                            End If
                            cntX += 1
                        Loop
                    Catch ex2 As Exception
                    End Try
                End If

                If (bCopyrightExists = True) Then
                    'DELETE existing Copyright
                    epoint2_Point1.StartOfDocument()
                    epoint2_Point2 = CType(epoint2_Point1.CreateEditPoint, EditPoint2)
                    epoint2_Point2.LineDown(cntX + 1)
                    epoint2_Point2.StartOfLine()
                    epoint2_Point1.Delete(epoint2_Point2)
                End If

                epoint2_Point1.StartOfDocument()
                ' Writes the same shape the detection removes, so running again replaces the
                ' header instead of stacking another.
                epoint2_Point1.Insert(DELIMITER & ControlChars.CrLf & _CopyrightText & ControlChars.CrLf & DELIMITER & ControlChars.CrLf & ControlChars.CrLf)
                Item.Save("")

                Try
                    win.Close(vsSaveChanges.vsSaveChangesNo)
                Catch ex As Exception
                End Try

            End If

            ' Children are visited whether or not this item matched, so files nested under another
            ' item are reached too.
            For cntProjectItem = 1 To Item.ProjectItems.Count
                prjItem = Item.ProjectItems.Item(cntProjectItem)
                WriteCopyright(prjItem)
            Next cntProjectItem
        Catch ex As Exception
            ' A failure shows a message box and skips this item's remaining work and its children,
            ' but the walk continues with the next sibling.
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' One Object parameter lets a single delegate type serve all three UI callbacks through
    ''' Invoke's argument array.
    ''' </summary>
    Private Delegate Sub SyncDelegate(ByVal Value As Object)

End Class
