' Edits the settings of a single business object field, identified by the primary key and field
' name given to the constructor. The Exceptions record for that pair is fetched or created when
' the form loads, and the stored custom code decides the starting mode. In custom-code mode the
' code editor and its tab are active and the ordinary property options are locked and cleared;
' otherwise the reverse holds. OK closes only after a successful Save, Cancel undoes pending
' edits, and the security key browse first requires solution preferences to exist.
Imports VelmeNex.StrataFrame.Extensibility
Imports VelmeNex.StrataFrame.Data
Imports VelmeNex.StrataFrame.Business
Imports VelmeNex.StrataFrame.UI.Windows.Forms
Imports VelmeNex.StrataFrame.Tools
Imports System.ComponentModel

Namespace AddIns
Public Class PartialClassBuilderExceptionDialog
    ''' <summary>
    ''' Stores the key and field name for the Exceptions lookup, appends the field name to the
    ''' header (a title "X" becomes "X - [Name]"), and chooses highlighting: only CSharp selects C#,
    ''' and every other language falls back to Visual Basic.
    ''' </summary>
    Public Sub New(ByVal BusinessObjectPK As Integer, ByVal FieldName As String, ByVal Language As System.Management.CodeLanguage)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me._BusinessObjectPK = BusinessObjectPK
        Me._FieldName = FieldName

        Me.GradientFormHeader1.Title &= " - [" & _FieldName & "]"

        Select Case Language
            Case System.Management.CodeLanguage.CSharp
                Me.txtCustomCode.SyntaxLanguage = UI.Windows.Forms.SyntaxEditorLanguage.CSharp
            Case Else
                Me.txtCustomCode.SyntaxLanguage = UI.Windows.Forms.SyntaxEditorLanguage.VisualBasic
        End Select

    End Sub
    ''' <summary>
    ''' Switches between the two modes, which exclude each other: turning custom code on clears and
    ''' locks the data type and serialized options, and turning it off empties the code and unchecks
    ''' the descriptor option. Setting chkCustomCode.Checked can raise CheckedChanged, which calls
    ''' back here with the same value; that second call changes nothing, so it does not loop.
    ''' </summary>
    Private Sub EnableCustomCode(ByVal Enabled As Boolean)
        'This sub enable Custom Code for a BO field
        Me.chkCustomCode.Checked = Enabled
        Me.txtCustomCode.Enabled = Enabled
        If Enabled = False Then
            ' The Contains checks make repeated calls harmless, so the custom tab is never removed
            ' twice or added twice.
            If Me.TabControl1.TabPages.Contains(Me.tabCustom) Then Me.TabControl1.TabPages.Remove(Me.tabCustom)
        Else
            If Not Me.TabControl1.TabPages.Contains(Me.tabCustom) Then Me.TabControl1.TabPages.Add(Me.tabCustom)
        End If
        If Enabled = False Then Me.txtCustomCode.Text = String.Empty
        Me.chkSerialized.Enabled = Not Enabled
        If Enabled Then Me.chkSerialized.Checked = False
        Me.txtDataType.Enabled = Not Enabled
        Me.cmdBrowseDataType.Enabled = Not Enabled
        If Enabled Then Me.txtDataType.Text = String.Empty
        Me.chkReadOnly.Enabled = Not Enabled
        Me.chkDeleted.Enabled = Not Enabled
        Me.cboNullType.Enabled = Not Enabled
        Me.cboTrimOptions.Enabled = Not Enabled
        Me.txtNullReplacement.Enabled = Not Enabled
        Me.chkCreateDescriptor.Enabled = Enabled
        If Enabled = False Then Me.chkCreateDescriptor.Checked = False
    End Sub
    ''' <summary>
    ''' Returns the chosen key, or an empty string on any cancel path, so the caller can treat empty
    ''' as "keep the current value".
    ''' </summary>
    Private Function SearchForSecurityKey(ByVal CurrentValue As String) As String
        Dim SolutionPreferences As New StrataFrame.Extensibility.BusinessObjects.DTEPreferencesBO()
        Dim returnedKey As String = String.Empty

        SolutionPreferences.FillBySolutionName()

        ' With no preferences for the solution, the user may open the preferences dialog; the list
        ' is refilled only when that dialog returns OK.
        If SolutionPreferences.Count = 0 Then
            If MsgBox("The Solution Preferences must first be setup before the security key browse can be used." & ControlChars.NewLine & _
                "Would you like to set the solution preferences now?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Solution Preferences") = MsgBoxResult.Yes Then
                If ShowSolutionPreferences() = Windows.Forms.DialogResult.OK Then
                    SolutionPreferences.FillBySolutionName()
                Else
                    Return String.Empty
                End If
            Else
                Return String.Empty
            End If
        End If

        ' SelectedKey is read before Dispose, so the result survives disposal of the dialog.
        Dim SecurityKeyDialog As New StrataFrame.Extensibility.SecurityKeyTypeEditorDialog(Nothing, CurrentValue)
        If SecurityKeyDialog.ShowDialog = Windows.Forms.DialogResult.OK Then returnedKey = SecurityKeyDialog.SelectedKey Else returnedKey = String.Empty
        SecurityKeyDialog.Dispose()

        Return returnedKey

    End Function
    ''' <summary>
    ''' Recomputed each time the menu opens, so the items reflect the current selection, text and
    ''' clipboard.
    ''' </summary>
    Private Sub SetContextMenuButtons()

        'Initialize the enabled state of all the context menu buttons
        Dim CanUndo As Boolean = Me.txtCustomCode.CanUndo
        Dim CanRedo As Boolean = Me.txtCustomCode.CanRedo
        Dim CanCut As Boolean = Me.txtCustomCode.SelectionLength > 0
        Dim CanCopy As Boolean = Me.txtCustomCode.SelectionLength > 0
        ' Paste depends on the clipboard holding text, not on the editor's own state.
        Dim CanPaste As Boolean = Clipboard.ContainsText
        Dim CanCopyAll As Boolean = Me.txtCustomCode.Text.Length > 0
        Dim CanClear As Boolean = Me.txtCustomCode.Text.Length > 0
        Dim CanSelectAll As Boolean = Me.txtCustomCode.Text.Length > 0

        'Check to see if the enabled state needs to be changed based on state
        If Me.cmCode_Undo.Enabled <> CanUndo Then Me.cmCode_Undo.Enabled = CanUndo
        If Me.cmCode_Redo.Enabled <> CanRedo Then Me.cmCode_Redo.Enabled = CanRedo
        If Me.cmCode_Cut.Enabled <> CanCut Then Me.cmCode_Cut.Enabled = CanCut
        If Me.cmCode_Copy.Enabled <> CanCopy Then Me.cmCode_Copy.Enabled = CanCopy
        If Me.cmCode_CopyAll.Enabled <> CanCopyAll Then Me.cmCode_CopyAll.Enabled = CanCopyAll
        If Me.cmCode_Paste.Enabled <> CanPaste Then Me.cmCode_Paste.Enabled = CanPaste
        If Me.cmCode_Clear.Enabled <> CanClear Then Me.cmCode_Clear.Enabled = CanClear
        If Me.cmCode_SelectAll.Enabled <> CanSelectAll Then Me.cmCode_SelectAll.Enabled = CanSelectAll

    End Sub
    ''' <summary>
    ''' The result is captured before disposal and returned; the Cancel default is overwritten by
    ''' ShowDialog.
    ''' </summary>
    Private Function ShowSolutionPreferences() As DialogResult
        Dim myPreference As New StrataFrame.Extensibility.PreferencesDialog(StrataFrame.Extensibility.ExtensibilityBasics.GetCurrentDTE)
        Dim r As DialogResult = Windows.Forms.DialogResult.Cancel
        r = myPreference.ShowDialog
        myPreference.Dispose()
        myPreference.Close()
        Return r
    End Function
    Private _BusinessObjectPK As Integer
    Private _FieldName As String
    ''' <summary>
    ''' Reads custom code from the current Exceptions record, which the ParentFormLoading handler
    ''' fetches or creates; any non-empty text starts the form in custom-code mode.
    ''' </summary>
    Private Sub PartialClassBuilderExceptionDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim customCode As String = Me.Exceptions.piex_customcode
        EnableCustomCode(customCode.Length > 0)
    End Sub
    Private Sub chkCustomCode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCustomCode.CheckedChanged
        EnableCustomCode(Me.chkCustomCode.Checked)
    End Sub
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' On any result other than Success, DialogResult stays unset, so the form remains open for
        ' corrections.
        Select Case Me.Save
            Case SaveUndoResult.Success
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Case Else
                'don't do anything because the user may want to adjust something

        End Select
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Undo runs before the form closes so that unsaved edits to the record are discarded.
        Me.Undo()
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    Private Sub cmCode_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmCode.Opening
        ' While custom code is off the editor is disabled and the menu is cancelled; otherwise the
        ' item states are refreshed first.
        If Me.txtCustomCode.Enabled = False Then
            e.Cancel = True
        Else
            SetContextMenuButtons()
        End If
    End Sub
    Private Sub cmCode_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmCode_Clear.Click
        Me.txtCustomCode.Text = String.Empty
    End Sub
    Private Sub cmCode_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmCode_Copy.Click
        Me.txtCustomCode.Copy()
    End Sub
    Private Sub cmCode_CopyAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmCode_CopyAll.Click
        Clipboard.SetText(Me.txtCustomCode.Text)
    End Sub
    Private Sub cmCode_Cut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmCode_Cut.Click
        Me.txtCustomCode.Cut()
    End Sub
    Private Sub cmCode_Paste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmCode_Paste.Click
        Me.txtCustomCode.Paste()
    End Sub
    Private Sub cmCode_Redo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmCode_Redo.Click
        Me.txtCustomCode.Redo()
    End Sub
    Private Sub cmCode_SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmCode_SelectAll.Click
        Me.txtCustomCode.SelectAll()
    End Sub
    Private Sub cmCode_Undo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmCode_Undo.Click
        Me.txtCustomCode.Undo()
    End Sub
    Private Sub cmdBrowseDataType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseDataType.Click
        ' The finder starts from the current type text, and only an OK result replaces it.
        Dim d As New PartialClassTypeFinder(Me.txtDataType.Text)
        If d.ShowDialog = Windows.Forms.DialogResult.OK Then Me.txtDataType.Text = d.SelectedValue
        d.Close()
        d.Dispose()
    End Sub
    Private Sub cboNullType_ParentFormLoading() Handles cboNullType.ParentFormLoading
        ' Fills the null-handling combo from the AllowNullTypeOptions enum as the form loads.
        Tools.Common.BuildDataTableFromEnum(GetType(StrataFrame.AddIns.AllowNullTypeOptions), SortOrder.None, Me.cboNullType, New String() {}, True, False, 0)
    End Sub
    Private Sub cboTrimOptions_ParentFormLoading() Handles cboTrimOptions.ParentFormLoading
        ' Fills the trim combo from the PropertyTrimOptions enum in the same way.
        Tools.Common.BuildDataTableFromEnum(GetType(StrataFrame.AddIns.PropertyTrimOptions), SortOrder.None, Me.cboTrimOptions, New String() {}, True, False, 0)
    End Sub
    Private Sub cboNullType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboNullType.SelectedIndexChanged
        Dim NullTypeSelected As AllowNullTypeOptions = Me.cboNullType.SelectedValue
        ' Only the three options that return or set an alternate value need the replacement box.
        ' Every other choice disables it and clears it, so no stale replacement value is kept.
        Select Case NullTypeSelected
            Case AllowNullTypeOptions.ReturnAlternateOnNull, AllowNullTypeOptions.ReturnAndSetAlternateOnNullReferenceType, AllowNullTypeOptions.ReturnAndSetAlternateOnNullValueType
                Me.txtNullReplacement.Enabled = True
            Case Else
                Me.txtNullReplacement.Enabled = False
                Me.txtNullReplacement.Text = String.Empty
        End Select
    End Sub
    Private Sub Exceptions_ParentFormLoading() Handles Exceptions.ParentFormLoading
        ' Uses the key and field name stored by the constructor, so the form edits the same record
        ' whether it existed before or is new.
        Me.Exceptions.GetOrCreateException(_BusinessObjectPK, _FieldName)

    End Sub
    Private Sub cmdSecurityKeyBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSecurityKeyBrowse.Click

        Dim selectedSecurityKey As String
        selectedSecurityKey = SearchForSecurityKey(txtSecurityKey.Text)
        ' An empty result means the browse was cancelled, so the existing key is left as it is.
        If selectedSecurityKey.Length > 0 Then
            txtSecurityKey.Text = selectedSecurityKey
        End If

    End Sub


End Class
End Namespace
