' Runs as a template wizard for a reporting business object. RunStarted shows
' ReportingBusinessObjectWizardDialog, fills four replacement tokens from it on OK, and records
' whether the BBS and business object files are wanted. Cancelling throws WizardCancelledException
' so that Visual Studio abandons the template. Afterwards ShouldAddProjectItem filters the
' template's files by base name: ReportBBS and ReportBO are dropped when their flag is off, and
' every other file is added.
Imports EnvDTE
Imports EnvDTE80
Imports Microsoft.VisualStudio.TemplateWizard
Imports System
Imports System.Collections.Generic
Imports System.IO

Namespace AddIns.Wizards

Public Class ReportingBusinessObjectWizard
    Implements Microsoft.VisualStudio.TemplateWizard.IWizard

#Region " Constructors "
#End Region

#Region " Member Variables "
    ''' <summary>
    ''' Both flags start True, so both files are added until a confirmed dialog says otherwise.
    ''' </summary>
    Private _AllowBBS As Boolean = True
    Private _AllowBO As Boolean = True
#End Region

#Region " IWizard Interface Implementation "
    Public Sub BeforeOpeningFile(ByVal projectItem As EnvDTE.ProjectItem) Implements IWizard.BeforeOpeningFile

    End Sub

    Public Sub ProjectFinishedGenerating(ByVal project As EnvDTE.Project) Implements IWizard.ProjectFinishedGenerating

    End Sub

    Public Sub ProjectItemFinishedGenerating(ByVal projectItem As EnvDTE.ProjectItem) Implements IWizard.ProjectItemFinishedGenerating

    End Sub

    Public Sub RunFinished() Implements IWizard.RunFinished

    End Sub

    Public Sub RunStarted(ByVal automationObject As Object, ByVal replacementsDictionary As System.Collections.Generic.Dictionary(Of String, String), ByVal runKind As Microsoft.VisualStudio.TemplateWizard.WizardRunKind, ByVal customParams() As Object) Implements IWizard.RunStarted
        ' The automation object from Visual Studio is passed to the dialog.
        Dim dlg As New ReportingBusinessObjectWizardDialog(automationObject)

        If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            replacementsDictionary.Add("$BBS_BO_FullNameToUse$", dlg.ReportingBusinessObjectFullName)
            replacementsDictionary.Add("$Reporting_Namespace$", dlg.ReportingNamespace)
            replacementsDictionary.Add("$Source_BusinessObject_FullName$", dlg.SourceBusinessObjectFullName)
            replacementsDictionary.Add("$BO_Name_Only$", dlg.BusinessObjectNameOnly)
            _AllowBBS = dlg.IsBBSNeeded
            _AllowBO = dlg.IsBusinessObjectNeeded
        Else
            ' The form is closed and disposed here because the throw below skips the cleanup after
            ' the If block.
            dlg.Close()
            dlg.Dispose()
            Throw New WizardCancelledException("The user has cancelled the wizard.")
        End If

        dlg.Close()
        dlg.Dispose()
    End Sub

    Public Function ShouldAddProjectItem(ByVal filePath As String) As Boolean Implements IWizard.ShouldAddProjectItem

        ' The name is compared without its extension and ignoring case: "reportbbs.vb" gives
        ' "reportbbs", which matches, while "ReportBBS.Designer.vb" gives "ReportBBS.Designer",
        ' which does not.
        If Not _AllowBBS AndAlso Path.GetFileNameWithoutExtension(filePath).Equals("ReportBBS", StringComparison.OrdinalIgnoreCase) Then
            ' We don't allow it
            Return False
        ElseIf Not _AllowBO AndAlso Path.GetFileNameWithoutExtension(filePath).Equals("ReportBO", StringComparison.OrdinalIgnoreCase) Then
            ' We don't allow it
            Return False
        Else
            ' Everything is valid
            Return True
        End If
    End Function
#End Region


End Class

End Namespace
