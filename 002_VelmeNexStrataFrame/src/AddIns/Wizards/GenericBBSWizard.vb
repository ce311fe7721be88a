' Acts as a Visual Studio template wizard that collects business object and namespace details
' through GenericBBSWizardDialog before the template expands. RunStarted fills four replacement
' tokens from the dialog and records three flags. The template engine then calls
' ShouldAddProjectItem for each template file, and those flags decide which files are kept.
' Cancelling the dialog throws WizardCancelledException, which stops the template from being
' added.
Imports System.IO
Imports EnvDTE
Imports EnvDTE80
Imports Microsoft.VisualStudio.TemplateWizard


Namespace AddIns.Wizards
    Public Class GenericBBSWizard
        Implements IWizard


        ''' <summary>
        ''' These defaults apply until RunStarted reads the dialog; with them, only the GenericBBS
        ''' file passes ShouldAddProjectItem.
        ''' </summary>
        Private _AllowBBS As Boolean = True
        Private _AllowBO As Boolean = False
        Private _AllowNamespace As Boolean = False

        Public Sub New()

        End Sub

        ''' <summary>
        ''' This hook and the other IWizard hooks below, apart from RunStarted and
        ''' ShouldAddProjectItem, do nothing.
        ''' </summary>
        Public Sub BeforeOpeningFile(ByVal projectItem As EnvDTE.ProjectItem) Implements Microsoft.VisualStudio.TemplateWizard.IWizard.BeforeOpeningFile

        End Sub

        Public Sub ProjectFinishedGenerating(ByVal project As EnvDTE.Project) Implements Microsoft.VisualStudio.TemplateWizard.IWizard.ProjectFinishedGenerating

        End Sub

        Public Sub ProjectItemFinishedGenerating(ByVal projectItem As EnvDTE.ProjectItem) Implements Microsoft.VisualStudio.TemplateWizard.IWizard.ProjectItemFinishedGenerating

        End Sub


        Public Sub RunFinished() Implements Microsoft.VisualStudio.TemplateWizard.IWizard.RunFinished

        End Sub

        Public Sub RunStarted(ByVal automationObject As Object, ByVal replacementsDictionary As System.Collections.Generic.Dictionary(Of String, String), ByVal runKind As Microsoft.VisualStudio.TemplateWizard.WizardRunKind, ByVal customParams() As Object) Implements Microsoft.VisualStudio.TemplateWizard.IWizard.RunStarted
            ' The automation object is cast to DTE2 because the dialog takes that type.
            Dim templateDlg As New GenericBBSWizardDialog(CType(automationObject, DTE2))
            Try

                If templateDlg.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    ' Dictionary.Add throws ArgumentException if a token is already present in the
                    ' replacements.
                    replacementsDictionary.Add("$BBS_BO_FullNameToUse$", templateDlg.ReportingBusinessObjectFullName)
                    replacementsDictionary.Add("$Source_Namespace$", templateDlg.ReportingNamespace)
                    replacementsDictionary.Add("$Source_BusinessObject_FullName$", templateDlg.SourceBusinessObjectFullName)
                    replacementsDictionary.Add("$BO_Name_Only$", templateDlg.BusinessObjectNameOnly)
                    _AllowBBS = templateDlg.IsBBSNeeded
                    _AllowBO = templateDlg.IsBusinessObjectNeeded
                    _AllowNamespace = templateDlg.UseNamespace

                Else
                    Throw New WizardCancelledException("The user has cancelled the wizard.")
                End If

            Finally
                ' The dialog is closed and disposed on both OK and cancel, after its values have
                ' been copied out.
                templateDlg.Close()
                templateDlg.Dispose()
            End Try
            Return

        End Sub

        Public Function ShouldAddProjectItem(ByVal filePath As String) As Boolean Implements Microsoft.VisualStudio.TemplateWizard.IWizard.ShouldAddProjectItem

            ' Each content flag admits one file base name, compared case-insensitively. With the
            ' namespace flag off, the GenericBBS and ReportBO files are kept; with it on, only
            ' their _Namespace variants are. For example, BBS on, BO off and namespace on adds
            ' only GenericBBS_Namespace. Extensions are ignored, so any file with a matching base
            ' name is kept.
            If _AllowBBS = True AndAlso _AllowNamespace = False AndAlso Path.GetFileNameWithoutExtension(filePath).Equals("GenericBBS", StringComparison.OrdinalIgnoreCase) Then
                Return True
            ElseIf _AllowBO = True AndAlso _AllowNamespace = False AndAlso Path.GetFileNameWithoutExtension(filePath).Equals("ReportBO", StringComparison.OrdinalIgnoreCase) Then
                Return True
            ElseIf _AllowBBS = True AndAlso _AllowNamespace = True AndAlso Path.GetFileNameWithoutExtension(filePath).Equals("GenericBBS_Namespace", StringComparison.OrdinalIgnoreCase) Then
                Return True
            ElseIf _AllowBO = True AndAlso _AllowNamespace = True AndAlso Path.GetFileNameWithoutExtension(filePath).Equals("ReportBO_Namespace", StringComparison.OrdinalIgnoreCase) Then
                Return True
            Else
                ' Every other template file is left out.
                Return False
            End If


        End Function

    End Class
End Namespace
