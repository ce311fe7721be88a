' Shows a dialog when a Visual Studio item template runs and turns its answers into three template
' replacement tokens. If the dialog is not confirmed, generation is stopped. The other wizard
' hooks do nothing, and every template file is kept.
Imports EnvDTE
Imports EnvDTE80
Imports Microsoft.VisualStudio.TemplateWizard

Namespace AddIns.Wizards
Public Class ReportingCriteriaAndDataSourceWizard
    Implements IWizard

#Region " Custom Members "

#End Region

#Region " IWizard Members "


    Public Sub RunStarted(ByVal automationObject As Object, _
    ByVal replacementsDictionary As Dictionary(Of String, String), _
    ByVal runKind As Microsoft.VisualStudio.TemplateWizard.WizardRunKind, _
    ByVal customParams() As Object) Implements IWizard.RunStarted

        Dim _dialog As New ReportingCriteriaAndDataSourceWizardDialog(CType(automationObject, DTE2))
        Try

            ' Any result other than OK, including closing the window, is treated as a cancel.
            If _dialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                ' Dictionary.Add throws if a token is already present, so each key must be unique
                ' in this dictionary.
                replacementsDictionary.Add("$Reporting_Namespace$", _dialog.ReportingNamespace)
                replacementsDictionary.Add("$DataSource_Privates$", _dialog.DataSourcePrivates)
                replacementsDictionary.Add("$DataSource_Properties$", _dialog.DataSourceProperties)
            Else
                ' This exception is how the wizard tells Visual Studio to abandon generation.
                Throw New Microsoft.VisualStudio.TemplateWizard.WizardCancelledException("The user has cancelled the wizard.")
            End If

        Finally
            ' Finally runs on both paths, so the dialog is released even when the cancel exception
            ' propagates.
            _dialog.Close()
            _dialog.Dispose()
        End Try


    End Sub

    Public Sub BeforeOpeningFile(ByVal projectItem As EnvDTE.ProjectItem) Implements IWizard.BeforeOpeningFile
    End Sub

    Public Sub ProjectFinishedGenerating(ByVal project As EnvDTE.Project) Implements IWizard.ProjectFinishedGenerating
    End Sub

    Public Sub ProjectItemFinishedGenerating(ByVal projectItem As EnvDTE.ProjectItem) Implements IWizard.ProjectItemFinishedGenerating
    End Sub

    Public Sub RunFinished() Implements IWizard.RunFinished
    End Sub

    Public Function ShouldAddProjectItem(ByVal filePath As String) As Boolean Implements IWizard.ShouldAddProjectItem
        Return True
    End Function

#End Region
End Class

End Namespace
