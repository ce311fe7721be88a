' Collects a reporting namespace, two option checkboxes and a source business object, then exposes
' them to the caller through read-only properties once the dialog closes. The constructor restores
' the last namespace and starts a timer, and the first tick fills the business object list behind
' a wait window. SetObjectStates runs after each relevant change and enables OK only when an
' option is checked, a namespace is entered and the list has items. Closing the form saves the
' namespace back.
Imports EnvDTE80
Imports VelmeNex.StrataFrame.Extensibility
Imports VelmeNex.StrataFrame.UI.Windows.Forms

Namespace AddIns.Wizards
''' <summary>
''' User interface that presents options for flags to be used when scaffolding a
''' reporting business object.
''' </summary>
Public Class ReportingBusinessObjectWizardDialog

    Private _DTE As EnvDTE80.DTE2

#Region "Constructors"
    ''' <summary>
    ''' Initializes a new instance of the <see cref="ReportingBusinessObjectWizardDialog"/> class.
    ''' </summary>
    Public Sub New(ByVal dte As EnvDTE80.DTE2)

        _DTE = dte

        'load all UI items
        InitializeComponent()

        ' This must follow InitializeComponent because it sets txtNamespace.Text. That raises
        ' TextChanged while cboBusiness is still empty, so OK stays disabled.
        ReadRegistry()

        ' Loading the list is deferred to the timer's first tick.
        tmLoad.Enabled = True
    End Sub

#End Region

    Private Sub txtNamespace_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNamespace.TextChanged
        SetObjectStates()
    End Sub

    Private Sub tmLoad_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmLoad.Tick
        ' The timer is disabled first so the list is loaded only once.
        tmLoad.Enabled = False
        WaitWindow1.ShowWaitWindow()
        LoadBusinessList()
    End Sub

    Private Sub chkBBS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBBS.CheckedChanged
        SetObjectStates()
    End Sub

    Private Sub chkReportBO_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReportBO.CheckedChanged
        SetObjectStates()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub LoadBusinessList()
        Dim tblSource As New DataTable
        Dim drwRow As DataRow
        Dim sl As IServiceProvider = GetService(GetType(IServiceProvider))

        tblSource.Columns.Add("desc", GetType(String))
        tblSource.Columns.Add("value", GetType(String))

        For Each strName As String In ExtensibilityBasics.GetAvailableBusinessObjectNames(True, sl, True)

                ' The filter is a duplicate check, so a name returned more than once gets a single
                ' row.
                tblSource.DefaultView.RowFilter = "value='" + strName + "'"

                If tblSource.DefaultView.Count = 0 Then
                    drwRow = tblSource.NewRow

                    If ExtensibilityBasics.ShowBusinessObjectFullnames Then
                        drwRow("desc") = strName
                    Else
                        ' For example, "App.Bus.CustomersBO" shows as "CustomersBO". With no dot,
                        ' LastIndexOf gives -1 and the whole name is kept.
                        drwRow("desc") = strName.Substring(strName.LastIndexOf(".") + 1)
                    End If
                    drwRow("value") = strName
                    tblSource.Rows.Add(drwRow)
                End If

                tblSource.DefaultView.RowFilter = ""

        Next

        ' The filter is cleared so that sorting and ToTable see every row.
        tblSource.DefaultView.RowFilter = ""
        tblSource.DefaultView.Sort = "desc"

        cboBusiness.DisplayMember = "desc"
        cboBusiness.ValueMember = "value"
        ' ToTable copies the view's rows in its sort order, so the combo lists them alphabetically
        ' by desc.
        cboBusiness.DataSource = tblSource.DefaultView.ToTable

        WaitWindow1.HideWaitWindow()

        ' This runs again because Items.Count can now be above zero.
        SetObjectStates()
    End Sub

    Private Sub ReadRegistry()
        txtNamespace.Text = MyRegistry.ReadString("Namespace", "Reports.UniqueReportName")
    End Sub

    Private Sub SaveRegistry()
        MyRegistry.WriteValue("Namespace", txtNamespace.Text)
    End Sub

    Private Sub SetObjectStates()
        ' For example, with chkBBS checked, "Reports.X" entered and three items loaded, OK is
        ' enabled. Clearing the text disables it again.
        cmdOK.Enabled = ((chkBBS.Checked = True OrElse chkReportBO.Checked = True) _
                         AndAlso txtNamespace.Text.Length > 0 AndAlso cboBusiness.Items.Count > 0)
    End Sub

    ''' <summary>
    ''' Raises the <see cref="E:System.Windows.Forms.Form.FormClosing"></see> event.
    ''' </summary>
    ''' <param name="e">A <see cref="T:System.Windows.Forms.FormClosingEventArgs"></see> that contains the event data.</param>
    Protected Overrides Sub OnFormClosing(ByVal e As System.Windows.Forms.FormClosingEventArgs)
        'save off info
        SaveRegistry()

        ' SaveRegistry runs on every close, including Cancel, before the base class raises
        ' FormClosing.
        MyBase.OnFormClosing(e)
    End Sub

#Region "Properties"
    Public ReadOnly Property BusinessObjectNameOnly() As String
        Get
            ' Only the segment after the last dot is kept, so "A.B.C" gives "C".
            Dim arSplit() As String = CStr(cboBusiness.SelectedValue).Split("."c)
            Return arSplit(arSplit.Length - 1)
        End Get
    End Property
    Public ReadOnly Property IsBBSNeeded() As Boolean
        Get
            Return chkBBS.Checked
        End Get
    End Property

    Public ReadOnly Property IsBusinessObjectNeeded() As Boolean
        Get
            Return chkReportBO.Checked
        End Get
    End Property

    Public ReadOnly Property ReportingBusinessObjectFullName() As String
        Get
            ' When a reporting business object is to be created, its short name is returned.
            ' Otherwise the source object's full name is used as is.
            If chkReportBO.Checked Then
                Return BusinessObjectNameOnly
            Else
                Return SourceBusinessObjectFullName
            End If
        End Get
    End Property

    Public ReadOnly Property ReportingNamespace() As String
        Get
            Return txtNamespace.Text
        End Get
    End Property

    Public ReadOnly Property SourceBusinessObjectFullName() As String
        Get
            ' SelectedValue comes from the "value" column, which holds the full name.
            Return CStr(cboBusiness.SelectedValue)
        End Get
    End Property
#End Region

End Class
End Namespace
