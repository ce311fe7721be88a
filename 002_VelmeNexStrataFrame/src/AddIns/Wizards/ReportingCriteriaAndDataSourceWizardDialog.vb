' A wizard dialog for a Visual Studio add-in collects a report name and a namespace. It scans
' every project in the open solution for files whose base name ends in "BBS" and lists the classes
' it finds so the user can tick them. The search page starts a background worker that walks the
' project tree recursively, reads each matching file from disk and takes its first namespace and
' class name into a shared list. When the scan completes, that list is filtered by the namespace
' box into a checked list view. Finish then builds field and property source text, which callers
' read back through the public properties. The namespace box is loaded from the registry in the
' constructor and saved again when the form closes.
Imports VelmeNex.StrataFrame.Messaging.InfoBox
Imports VelmeNex.StrataFrame.UI.WizardNavigationButtons
Imports VelmeNex.StrataFrame.UI.WizardNavigationButtonStatus
Imports VelmeNex.StrataFrame.UI.Windows.Forms
Imports VelmeNex.StrataFrame.UI
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Text

Namespace AddIns.Wizards
    Public Class ReportingCriteriaAndDataSourceWizardDialog
        Inherits StandardForm

        ''' <summary>
        ''' Automation root passed in by the constructor; the scan walks its Solution.Projects.
        ''' </summary>
        Private _DTE As EnvDTE80.DTE2

        ''' <summary>
        ''' Emptied at the start of each scan and filled on the worker thread by ExtractParts; the
        ''' UI thread reads it only in LoadBusinessBindingSources.
        ''' </summary>
        Private _FoundClasses As New List(Of ClassParts)

        ''' <summary>
        ''' Both generated strings are set only by GenerateDataSourceCode, so they stay Nothing
        ''' unless Finish passed validation.
        ''' </summary>
        Private _DataSourcePrivates As String
        Private _DataSourceProperties As String

        ''' <summary>
        ''' Value type stored in each ListViewItem.Tag and unboxed again when code is generated.
        ''' </summary>
        Private Structure ClassParts
            Public ClassName As String
            Public FullName As String
        End Structure

        Public Sub New(ByVal dte As EnvDTE80.DTE2)
            _DTE = dte
            ' This call is required by the Windows Form Designer.
            InitializeComponent()
            ' Must follow InitializeComponent because it writes into txtNamespace.
            ReadRegistry()
        End Sub

        Private Sub PageBBS_BackClicked(ByVal e As VelmeNex.StrataFrame.UI.Windows.Forms.NextBackEventArgs) Handles PageBBS.BackClicked
            ' Going back from the class list skips the search page, so the scan is not restarted.
            e.NextPageToLoad = Me.PageDetails
        End Sub

        Private Sub bwSearch_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bwSearch.ProgressChanged
            ' UserState carries the message string passed as the second argument to
            ' ReportProgress.
            Me.lblScanMsg.Text = e.UserState
        End Sub

        Private Sub bwSearch_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwSearch.RunWorkerCompleted
            ' After a failure the dialog still shows whatever classes were collected before the
            ' error and moves to the list page.
            If e.Error IsNot Nothing Then ErrorBox("Scan Failed", e.Error.Message, Me)
            LoadBusinessBindingSources()
            Me.ReportWizard.SetActivePage(PageBBS)
            ' Re-enables Finish, which the search page disabled while scanning.
            Me.ReportWizard.SetNavigationButtonStatus(WizardNavigationButtons.Finish, WizardNavigationButtonStatus.Enabled)
        End Sub

        Private Sub PageSearch_PageActivated(ByVal e As PageEventArgs) Handles PageSearch.PageActivated
            Me.ReportWizard.SetNavigationButtonStatus(WizardNavigationButtons.Finish, WizardNavigationButtonStatus.Disabled)
            Me.ReportWizard.SetNavigationButtonStatus(WizardNavigationButtons.Next, WizardNavigationButtonStatus.Disabled)
            ' The IsBusy guard stops RunWorkerAsync from throwing if the page is activated again
            ' during a scan.
            If Not Me.bwSearch.IsBusy Then Me.bwSearch.RunWorkerAsync()
        End Sub

        Private Sub bwSearch_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwSearch.DoWork
            Dim p As EnvDTE.Project

            ' Clearing first keeps a repeated scan from listing classes twice.
            _FoundClasses.Clear()

            For Each p In _DTE.Solution.Projects
                bwSearch.ReportProgress(0, "Scanning project " & p.Name & ", please wait...")
                EnumerateProjectItems(p.ProjectItems)
            Next
        End Sub

        Private Sub PageDetails_NextClicked(ByVal e As VelmeNex.StrataFrame.UI.Windows.Forms.NextBackEventArgs) Handles PageDetails.NextClicked
            If ValidateSelections() = False Then
                e.CancelNavigation = True
            End If

            ' While a scan is running, its completion handler fills the list; otherwise the
            ' earlier results are filtered again against the current namespace.
            If e.CancelNavigation = False AndAlso Not Me.bwSearch.IsBusy Then
                LoadBusinessBindingSources()
            End If
        End Sub

        Private Sub ReportWizard_CancelClicked() Handles ReportWizard.CancelClicked
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End Sub

        Private Sub ReportWizard_FinishClicked() Handles ReportWizard.FinishClicked
            If ValidateSelections() = True Then
                GenerateDataSourceCode()
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End Sub

        Private Sub txtReportName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReportName.Validated
            ' Fills the namespace only when it is blank; for example, a report name of "Sales
            ' Summary" gives "Reports.SalesSummary".
            If txtNamespace.Text.Trim.Length = 0 Then
                txtNamespace.Text = "Reports." & Me.ReportNameFileSafe
            End If
        End Sub

        Private Function EnumerateProjectItems(ByVal items As EnvDTE.ProjectItems) As List(Of EnvDTE.ProjectItem)
            Dim subitems As List(Of EnvDTE.ProjectItem)
            Dim foundItems As New List(Of EnvDTE.ProjectItem)
            Dim p As EnvDTE.ProjectItem

            ' Recurses into child items such as folders, and into subprojects. Results reach
            ' _FoundClasses through ExtractParts as a side effect.
            For Each p In items
                If Not p.ProjectItems Is Nothing AndAlso p.ProjectItems.Count > 0 Then
                    subitems = EnumerateProjectItems(p.ProjectItems)
                    If subitems.Count > 0 Then foundItems.AddRange(subitems.ToArray)
                End If
                If p.SubProject IsNot Nothing AndAlso p.SubProject.ProjectItems IsNot Nothing Then
                    subitems = EnumerateProjectItems(p.SubProject.ProjectItems)
                    If subitems.Count > 0 Then foundItems.AddRange(subitems.ToArray)
                End If
                ' Only the last extension is removed, so "CustomersBBS.vb" matches but
                ' "CustomersBBS.Designer.vb" (base name "CustomersBBS.Designer") does not.
                If System.IO.Path.GetFileNameWithoutExtension(p.Name).EndsWith("BBS", StringComparison.OrdinalIgnoreCase) Then
                    bwSearch.ReportProgress(0, "Scanning item " & p.Name & ", please wait...")
                    ' Reads the first file from disk, not the editor buffer, so unsaved edits are
                    ' not seen.
                    ExtractParts(File.ReadAllText(p.FileNames(0)))
                    bwSearch.ReportProgress(0, "Scanning project, please wait...")
                End If
            Next
            Return foundItems
        End Function

        Private Sub ExtractParts(ByVal classText As String)
            Dim p As ClassParts

            Dim namespaceName As String = ""
            Dim className As String = ""

            ' Only the first match counts. Because "." stops at a newline, the capture runs to the
            ' end of the line, and the trailing CR of CRLF text is stripped; "Namespace
            ' Sales.Data" followed by CRLF yields "Sales.Data".
            For Each m As Match In Regex.Matches(classText, "Namespace (.+)", RegexOptions.IgnoreCase)
                namespaceName = m.Groups(1).Value.Replace(vbCr, "")
                Exit For
            Next
            ' The match ignores case and may hit "class" anywhere, such as in a comment, if that
            ' text appears before the declaration.
            For Each m As Match In Regex.Matches(classText, "Class (.+)", RegexOptions.IgnoreCase)
                className = m.Groups(1).Value.Replace(vbCr, "")
                Exit For
            Next

            p = New ClassParts
            p.ClassName = className
            ' With no namespace found, FullName begins with a dot, as in ".CustomersBBS".
            p.FullName = namespaceName & "." & className
            _FoundClasses.Add(p)
        End Sub

        ''' <summary>
        ''' Reads an item's text through the editor instead of from disk. It opens the item if
        ''' needed, parses the whole document, smart-formats it, and closes it without saving only
        ''' if this method opened it.
        ''' </summary>
        Private Sub ExtractProjectItemContents(ByVal item As EnvDTE.ProjectItem)
            Dim closeItem As Boolean = False
            Dim win As EnvDTE.Window = Nothing
            Dim classText As String = String.Empty

            If Not item.IsOpen(EnvDTE.Constants.vsViewKindAny) Then
                closeItem = True
            End If

            Try
                win = item.Open(EnvDTE.Constants.vsViewKindPrimary)
            Catch ex As Exception

            End Try

            Dim doc As EnvDTE.TextDocument = item.Document.Object("TextDocument")
            Dim ep1 As EnvDTE80.EditPoint2 = doc.CreateEditPoint()
            Dim ep2 As EnvDTE80.EditPoint2 = doc.CreateEditPoint()

            ep1.StartOfDocument()
            ep2.EndOfDocument()

            ExtractParts(ep1.GetText(ep2))

            ep1.StartOfDocument()
            ep1.SmartFormat(ep2)

            If closeItem Then win.Close(EnvDTE.vsSaveChanges.vsSaveChangesNo)
        End Sub

        Private Sub GenerateDataSourceCode()
            Dim sc As New StringBuilder(1024)
            Dim scp As New StringBuilder(1024)
            Dim found As ClassParts
            Dim classShortName As String

            Dim spacer As String = "        "

            Dim isFirstRun As Boolean = True
            Dim item As ListViewItem

            For Each item In Me.lstBBS.CheckedItems
                found = item.Tag
                ' Drops the last three characters, taken to be the "BBS" suffix: "CustomersBBS"
                ' becomes field "_Customers" and property "Customers".
                classShortName = found.ClassName.Substring(0, found.ClassName.Length - 3)

                ' The first field line gets no leading spacer; each later line is indented eight
                ' spaces.
                If Not isFirstRun Then sc.Append(spacer)
                sc.Append("Private _").Append(classShortName).Append(" As New ").Append(found.ClassName).Append("()").Append(vbCrLf)

                If Not isFirstRun Then scp.Append(spacer)
                scp.AppendLine("''' <summary>")
                scp.AppendLine(spacer & "''' Gets and sets the " & found.ClassName & " reporting business binding source")
                scp.AppendLine(spacer & "''' </summary>")
                scp.AppendLine(spacer & "Public Property " & classShortName & "() As " & found.ClassName)
                scp.AppendLine(spacer & "   Get")
                scp.AppendLine(spacer & "       Return Me._" & classShortName)
                scp.AppendLine(spacer & "   End Get")
                scp.AppendLine(spacer & "   Set(ByVal value As " & found.ClassName & ")")
                scp.AppendLine(spacer & "       Me._" & classShortName & " = value")
                scp.AppendLine(spacer & "   End Set")
                scp.AppendLine(spacer & "End Property")

                ' Two extra line breaks leave blank lines between generated properties.
                scp.Append(vbCrLf).Append(vbCrLf)

                isFirstRun = False
            Next

            _DataSourcePrivates = sc.ToString
            _DataSourceProperties = scp.ToString
        End Sub

        Private Sub LoadBusinessBindingSources()
            Me.lstBBS.BeginUpdate()
            Me.lstBBS.Items.Clear()

            For Each p As ClassParts In _FoundClasses
                ' Case-insensitive substring match on the full name, so a blank namespace box
                ' lists every class and "reports" matches "Reports.Sales.CustomersBBS".
                If p.FullName.ToUpper.Contains(Me.txtNamespace.Text.Trim.ToUpper) Then
                    Dim it As New System.Windows.Forms.ListViewItem("")
                    ' Every listed class starts out checked, so Finish generates all of them
                    ' unless the user unticks some.
                    it.Checked = True
                    it.SubItems.Add(p.ClassName)
                    it.Tag = p
                    Me.lstBBS.Items.Add(it)
                End If
            Next
            Me.lstBBS.EndUpdate()
        End Sub

        Private Sub ReadRegistry()
            ' The default applies when no "Namespace" value has been stored yet.
            Me.txtNamespace.Text = Me.MyRegistry.ReadString("Namespace", "Reports.UniqueReportName")
        End Sub

        Private Sub SaveRegistry()
            Me.MyRegistry.WriteValue("Namespace", Me.txtNamespace.Text)
        End Sub

        Private Sub SetObjectStates()

        End Sub

        ''' <summary>
        ''' Both fields must contain non-blank text; a single message box covers either gap.
        ''' </summary>
        Private Function ValidateSelections() As Boolean
            Dim result As Boolean = True
            If txtReportName.Text.Trim.Length = 0 Then result = False
            If txtNamespace.Text.Trim.Length = 0 Then result = False

            If result = False Then
                ErrorBox("Criteria Required", "All criteria must be provided before continuing.", Me)
            End If

            Return result
        End Function

        Protected Overrides Sub OnFormClosing(ByVal e As System.Windows.Forms.FormClosingEventArgs)
            ' Saves the namespace on every close, including Cancel, before the base class raises
            ' FormClosing.
            SaveRegistry()
            MyBase.OnFormClosing(e)
        End Sub

        Public Property DataSourcePrivates() As String
            Get
                Return _DataSourcePrivates
            End Get
            Set(ByVal value As String)
                _DataSourcePrivates = value
            End Set
        End Property

        Public Property DataSourceProperties() As String
            Get
                Return _DataSourceProperties
            End Get
            Set(ByVal value As String)
                _DataSourceProperties = value
            End Set
        End Property

        Public ReadOnly Property ReportingNamespace() As String
            Get
                Return txtNamespace.Text
            End Get
        End Property

        Public ReadOnly Property ReportNameFileSafe() As String
            Get
                ' Removes only spaces; other characters in the name pass through unchanged.
                Return txtReportName.Text.Replace(" ", "")
            End Get
        End Property

        Public ReadOnly Property ReportNameRaw() As String
            Get
                Return txtReportName.Text
            End Get
        End Property

    End Class
End Namespace
