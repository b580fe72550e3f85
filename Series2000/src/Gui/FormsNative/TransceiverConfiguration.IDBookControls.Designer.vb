Namespace Gui.FormsNative
Partial Public Class TransceiverConfiguration
    Inherits System.Windows.Forms.Form

    Friend WithEvents DatagridIDBook As CustomDataGrid.CustomDataGrid
    Friend WithEvents btnDeleteIDEntry As System.Windows.Forms.Button
    Friend WithEvents btnEditIDEntry As System.Windows.Forms.Button
    Friend WithEvents btnAddIDEntry As System.Windows.Forms.Button
    Friend WithEvents lblIdBookCount As System.Windows.Forms.Label
    Friend WithEvents radNoiseBlankerOn As System.Windows.Forms.RadioButton
End Class

End Namespace
