Imports VelmeNex.StrataFrame.AddIns
Imports VelmeNex.StrataFrame.Data

''' <summary>
''' The mapper's project dialog on a store: its bound controls edit the project and the
''' form's Save writes it.
''' </summary>
<Collection(StoreTestSupport.StoreCollection)>
Public Class ProjectDialogTests

    Public Sub New()
        StoreTestSupport.UseNewStore()
    End Sub

    Private Shared Function SqlServerChoice(ByVal Dialog As PartialClassBuilderProjectDialog) As UI.Windows.Forms.RadioButton
        Return CType(Dialog.Controls.Find("RadioButton2", True)(0), UI.Windows.Forms.RadioButton)
    End Function

    <Fact>
    Public Sub TheDialogSavesWhatIsTypedAndShowsItAgain()
        ' On the IDE's one UI thread, as every window of the tests.
        Host.UiThread.Run(AddressOf SaveAndShowAgain)
    End Sub

    Private Shared Sub SaveAndShowAgain()
        Dim Pk As Integer
        Using Dialog As New PartialClassBuilderProjectDialog(-1)
            ' An empty name is refused and the dialog keeps its row.
            Assert.Equal(SaveUndoResult.FailedValidation, Dialog.Save())
            Dialog.txtProjectName.Text = "Shop"
            SqlServerChoice(Dialog).Checked = True
            Assert.Equal(SaveUndoResult.Success, Dialog.Save())
            Pk = Dialog.Projects.proj_pk
        End Using

        Using Dialog As New PartialClassBuilderProjectDialog(Pk)
            Assert.Equal("Shop", Dialog.txtProjectName.Text)
            Assert.Equal(SqlServerChoice(Dialog).MyValue, Dialog.Projects.proj_structuretypedefault)
            Assert.True(SqlServerChoice(Dialog).Checked)
        End Using
    End Sub

End Class
