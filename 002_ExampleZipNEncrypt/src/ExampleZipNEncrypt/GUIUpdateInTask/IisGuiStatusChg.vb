' Contract for an object that updates a passed Windows Forms control and exposes a string key.
Imports System.Windows.Forms

Namespace ExampleZipNEncrypt.GUIUpdateInTask
    Interface IisGuiStatusChg
        Sub UpdateControl(ByRef GuiControl As Control)
        ReadOnly Property GUIControlKey() As String
    End Interface
End Namespace
