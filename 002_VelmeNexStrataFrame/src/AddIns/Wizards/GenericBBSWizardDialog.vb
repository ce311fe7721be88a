' Lets the user pick a business object, choose whether to generate a BBS and/or a reporting
' business object, and optionally give a namespace. The constructor restores the namespace
' settings from MyRegistry and starts tmLoad. The timer's first tick shows a wait window and fills
' cboBusiness, so the form can appear before the list is built. Each checkbox or namespace text
' change reruns SetObjectStates to gate OK, and closing the form writes the namespace settings
' back. Callers read the choices through the read-only properties.
Imports System.ComponentModel
Imports System.Data
Imports EnvDTE80

Namespace AddIns.Wizards
Public Class GenericBBSWizardDialog
    Inherits VelmeNex.StrataFrame.UI.Windows.Forms.StandardForm
    Private _DTE As DTE2

#Region "New Methods"
    Public Sub New(ByVal dte As DTE2)
        _DTE = dte
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ReadRegistry()
        ' Loading on a timer tick lets the constructor return and the form show before the
        ' business object lookup runs behind the wait window.
        tmLoad.Enabled = True
    End Sub

    Private Sub chkNamespace_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkNamespace.CheckedChanged

        txtNamespace.Enabled = chkNamespace.Checked
        SetObjectStates()
    End Sub

    Private Sub txtNamespace_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtNamespace.TextChanged
        SetObjectStates()
    End Sub

    Private Sub tmLoad_Tick(sender As System.Object, e As System.EventArgs) Handles tmLoad.Tick

        ' Disabling the timer first makes the load run on one tick only.
        tmLoad.Enabled = False

        WaitWindow1.ShowWaitWindow()
        LoadBusinessList()


    End Sub

    Private Sub chkBBS_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkBBS.CheckedChanged
        SetObjectStates()
    End Sub

    Private Sub chkReportBO_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkReportBO.CheckedChanged
        SetObjectStates()
    End Sub

    Private Sub cmdOK_Click(sender As System.Object, e As System.EventArgs) Handles cmdOK.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub LoadBusinessList()


        Dim table As New DataTable
        Dim row As DataRow
        Dim provider As IServiceProvider
        Dim bosNames() As String
        Dim cur As String

        ' GetService returns Nothing when the form has no site, so the extension's current service
        ' provider is used instead.
        provider = CType(GetService(GetType(IServiceProvider)), IServiceProvider)
        If provider Is Nothing Then
            provider = Extensibility.ExtensibilityBasics.CurrentVsServiceProvider
        End If
        table.Columns.Add("desc", GetType(String))
        table.Columns.Add("value", GetType(String))

        bosNames = Extensibility.ExtensibilityBasics.GetAvailableBusinessObjectNames(True, provider, True)

        For Each cur In bosNames

            ' The filter acts as a duplicate check: a name already added leaves a nonzero view
            ' count, and the repeat is skipped.
            table.DefaultView.RowFilter = "value='" & cur & "'"

            If table.DefaultView.Count = 0 Then
                row = table.NewRow
                If Extensibility.ExtensibilityBasics.ShowBusinessObjectFullnames Then
                    row("desc") = cur
                Else
                    ' With short names, "App.BOs.Customers" shows as "Customers"; a name without a
                    ' dot shows whole, since LastIndexOf gives -1 and Substring starts at 0.
                    row("desc") = cur.Substring(cur.LastIndexOf(".") + 1)
                End If
                row("value") = cur
                table.Rows.Add(row)
            End If

            table.DefaultView.RowFilter = ""
        Next

        table.DefaultView.RowFilter = ""
        table.DefaultView.Sort = "desc"
        cboBusiness.DisplayMember = "desc"
        cboBusiness.ValueMember = "value"

        ' ToTable copies the sorted view, so the combo lists names ordered by display text rather
        ' than by lookup order.
        cboBusiness.DataSource = table.DefaultView.ToTable


        WaitWindow1.HideWaitWindow()


        ' Run after loading because the OK state depends on the combo's item count.
        SetObjectStates()

    End Sub

    Private Sub ReadRegistry()

        ' SaveRegistry stores the Boolean's ToString text, which Boolean.Parse reads back.
        chkNamespace.Checked = Boolean.Parse(MyRegistry.ReadString("UseNamespace", "False"))
        txtNamespace.Text = MyRegistry.ReadString("Namespace", "Reports.UniqueReportName")

    End Sub

    Private Sub SaveRegistry()
        MyRegistry.WriteValue("UseNamespace", chkNamespace.Checked.ToString)
        MyRegistry.WriteValue("Namespace", txtNamespace.Text)

    End Sub

    Private Sub SetObjectStates()

        ' OK needs at least one output checked and at least one business object listed; for
        ' example, BBS checked with an empty list leaves OK disabled.
        Dim enabled As Boolean = ((chkBBS.Checked OrElse chkReportBO.Checked) AndAlso cboBusiness.Items.Count > 0)

        ' A checked namespace box with blank text also blocks OK.
        If enabled AndAlso chkNamespace.Checked AndAlso txtNamespace.Text.Length = 0 Then
            enabled = False
        End If

        cmdOK.Enabled = enabled

    End Sub

    Protected Overrides Sub OnFormClosing(e As System.Windows.Forms.FormClosingEventArgs)
        SaveRegistry()
        MyBase.OnFormClosing(e)

    End Sub

    Public ReadOnly Property BusinessObjectNameOnly As String

        Get
            Dim split() As String

            ' Keeps only the last dot segment, so "App.BOs.Customers" yields "Customers".
            split = CStr(cboBusiness.SelectedValue).Split("."c)
            Return split(split.Length - 1)

        End Get

    End Property

    Public ReadOnly Property IsBBSNeeded As Boolean

        Get
            Return chkBBS.Checked
        End Get

    End Property

    Public ReadOnly Property IsBusinessObjectNeeded As Boolean

        Get
            Return chkReportBO.Checked
        End Get

    End Property

    Public ReadOnly Property ReportingBusinessObjectFullName As String
        Get
            ' When a reporting business object is generated, this returns the short name of the
            ' selection; otherwise it returns the selected full name.
            If chkReportBO.Checked Then
                Return BusinessObjectNameOnly
            Else
                Return SourceBusinessObjectFullName
            End If
        End Get

    End Property

    Public ReadOnly Property ReportingNamespace As String
        Get
            Return txtNamespace.Text
        End Get
    End Property

    Public ReadOnly Property SourceBusinessObjectFullName As String

        Get
            Return CStr(cboBusiness.SelectedValue)
        End Get

    End Property

    Public ReadOnly Property UseNamespace As Boolean
        Get
            Return chkNamespace.Checked
        End Get
    End Property

#End Region

End Class
End Namespace
