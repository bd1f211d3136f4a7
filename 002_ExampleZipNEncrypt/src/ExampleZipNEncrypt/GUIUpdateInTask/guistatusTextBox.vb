Imports IxtaTo.Threading.Core.Classes
' Typical messages to update text boxes on user interface will
' change the text in the box
Namespace ExampleZipNEncrypt.GUIUpdateInTask
    ''' <summary>
    ''' Carries one caption to one TextBox, chosen by key. UpdateControl replaces the box's whole
    ''' text, so each message overwrites the last one instead of adding to it.
    ''' </summary>
    Friend Class guistatusTextBox
        Implements IisGuiStatusChg
        Implements IisQItem

        ' Required Variables
        Protected _Caption As String
        Protected _Key As String

        ' Note Key and UpdateControl are identified via the
        ' overall "Visual Studio IntelliSense Feature" as top-level parent 
        ' functions - as so these comments will appear in 
        ' such "Intellisense (R)" comments
        Friend ReadOnly Property GUIControlKey() As String Implements IisGuiStatusChg.GUIControlKey
            Get
                Return _Key

            End Get
        End Property

        ' Enable us to set up the Text Box Caption 
        Friend Sub New(ByVal Caption As String, ByVal GUIControlKey As String)
            _Caption = Caption

            ' The key must match the name a task registered the control under, or the task drops
            ' the update.
            _Key = GUIControlKey
        End Sub

        ' For each update required, entail use of UpdateControl logic to perform the
        ' update AGAINST the prescribed user interface element - via UpdateControl
        Friend Sub UpdateControl(ByRef GuiControl As Control) Implements IisGuiStatusChg.UpdateControl
            ' Just assign the text in this example

            ' Note: DirectCast is used since you Do not (obviously) 
            ' want the programming to create a new text box
            ' every time the name of the value is to be updated

            DirectCast(GuiControl, TextBox).Text = _Caption

        End Sub

        Public Function QItemType() As Q_ItemType Implements IisQItem.QItemType
            Return Q_ItemType.Data
        End Function

        Public Function QItemSubType() As String Implements IisQItem.QItemSubType
            Return "guistatusTextBox"
        End Function

        ' A new instance with the same values, for each GUI queue that receives it
        Public Function Clone() As Object Implements IisQItem.Clone
            Return New guistatusTextBox(_Caption, _Key)
        End Function

    End Class

End Namespace
