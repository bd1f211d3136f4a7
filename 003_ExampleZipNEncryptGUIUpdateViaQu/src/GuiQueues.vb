''' <summary>
''' The queue FrmMain wires to the taskUpdateGui unit of each control, by the control key that the
''' zip, encrypt and identify tasks give their GUI status items.
''' </summary>
Friend Module GuiQueues
    Private ReadOnly _colQNames As New Dictionary(Of String, String) From {
        {"IdentityTextBox", "TextboxcontrolQ"},
        {"zipTextBox", "zipTextboxcontrolQ"},
        {"encryptTextBox", "encryptTextboxcontrolQ"},
        {"zipProgressBar", "ZipProgressBarQ"},
        {"encryptProgressBar", "EncryptProgressBarQ"},
        {"sharedListBox", "ListBoxQ"}}

    Friend Function GuiQueueName(ByVal GUIUpdObj As Object) As String
        Return _colQNames(DirectCast(GUIUpdObj, IisGuiStatusChg).GUIControlKey)
    End Function
End Module
