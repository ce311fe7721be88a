Namespace AddIns
Partial Class PartialClassBuilderDialog
    Inherits VelmeNex.StrataFrame.UI.Windows.Forms.StandardForm

End Class
End Namespace
