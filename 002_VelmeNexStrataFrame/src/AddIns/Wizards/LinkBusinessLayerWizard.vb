' Runs as a Visual Studio template wizard: RunStarted shows LinkBusinessLayerDialog and, on OK,
' adds the three chosen type names as the $TTable1$, $TTable2$ and $TTableLink$ tokens that are
' replaced in the template text. The same call sets _ContinueWithAdd. Visual Studio then asks
' ShouldAddProjectItem about each template file, and that flag decides it, so cancelling the
' dialog adds nothing to the project without raising an error.
Imports System
Imports System.Collections.Generic
Imports EnvDTE
Imports Microsoft.VisualStudio.TemplateWizard


Namespace AddIns.Wizards

Public Class LinkBusinessLayerWizard
    Implements Microsoft.VisualStudio.TemplateWizard.IWizard

#Region " Constructors "
#End Region

#Region " Member Variables "
    ''' <summary>
    ''' Starts False so that template files are skipped unless the dialog was confirmed.
    ''' </summary>
    Private _ContinueWithAdd As Boolean = False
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
        Using dlg As New LinkBusinessLayerDialog

            If dlg.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                ' Set before the tokens are added; ShouldAddProjectItem, called later for each
                ' file, returns this value.
                _ContinueWithAdd = True

                replacementsDictionary.Add("$TTable1$", dlg.Table1Type)
                replacementsDictionary.Add("$TTable2$", dlg.Table2Type)
                replacementsDictionary.Add("$TTableLink$", dlg.TableLinkType)
            End If
        End Using
    End Sub

    Public Function ShouldAddProjectItem(ByVal filePath As String) As Boolean Implements IWizard.ShouldAddProjectItem

        Return _ContinueWithAdd
    End Function
#End Region


End Class

End Namespace
