Imports IxtaTo.Threading.Core.Classes
Namespace ExampleZipNEncrypt.GUIUpdateInTask
    ' Sub-class Q-Item which represents the information sent back to the user interface
    Friend Class guistatusProgressBar
        Implements IisGuiStatusChg
        Implements IisQItem
        ' Set up required variables
        Protected _Max As Long
        Protected _Min As Long
        Protected _Val As Long
        Protected _bReset As Boolean

        Protected _Key As String

        Friend ReadOnly Property GUIControlKey() As String Implements IisGuiStatusChg.GUIControlKey
            Get
                Return _Key

            End Get
        End Property


        ''' <summary>
        ''' iMax and iMin are kept even when bResetMaxMin is False, but then they have no effect.
        ''' The defaults give a 1..100 range, and the tasks pass 0 as the minimum whenever they
        ''' reset.
        ''' </summary>
        Friend Sub New(ByVal iNewValue As Long, ByVal GUIControlKey As String, ByVal bResetMaxMin As Boolean, Optional ByVal iMax As Long = 100, Optional ByVal iMin As Long = 1)
            ' [Intellisense Comments]
            ' ----------------------

            ' Instantiates a notification event that a progress bar has oscillated.
            ' Used to change a control value / property in some way - typically before, 
            ' after or during a related activity which has, as an example 20 discrete 
            ' elements to "Step" through - iMax may be 100 ... with the control being
            ' changed by 5% of the total size

            ' iNewValue ........... The starting number/index (This calculation is up to the 
            '                       caller as it may be based on how far through a particular
            '                       item iterations have gone)
            ' GUIControlKey ....... The ProgressBar Name in the User Interface
            ' bResetMaxMin ........ Enabler to begin with "Minimum" and "Maximum" values
            ' iMax, iMin .......... Optional Max and Min values to be set for the
            '                       progress bar (ONLY used if reset MaxMin = True)


            ' Private instance wide variables used by this event
            _Max = iMax
            _bReset = bResetMaxMin
            _Min = iMin
            _Val = iNewValue

            _Key = GUIControlKey
        End Sub

        ''' <summary>
        ''' The Long values are narrowed to Integer when assigned, so a value outside the Integer
        ''' range throws an OverflowException here.
        ''' </summary>
        Friend Sub UpdateControl(ByRef GuiControl As Control) Implements IisGuiStatusChg.UpdateControl
            ' [Intellisense Comments]
            ' ----------------------

            ' The progress bar passed back to this routine (earlier identified) is manipulated 
            ' following the instance of the FirePropertyUpdate event.

            ' Updates User  Interface further based on new values passed back via the event
            ' GuiControl : Instance of the User Interface control to be manipulated (translated
            ' to the required WinForms object type before assignment).


            With DirectCast(GuiControl, ProgressBar)
                ' Update the Progress Bar control as required - reflecting current process in-flight
                If _bReset Then
                    .Minimum = _Min
                    .Maximum = _Max
                End If
                ' Value must lie inside the bar's current Minimum..Maximum or the setter throws.
                ' Without a reset, that is whatever range the last reset left, e.g. 0..100.
                .Value = _Val

            End With
        End Sub


        Public Function QItemType() As Q_ItemType Implements IisQItem.QItemType
            Return Q_ItemType.Data
        End Function

        Public Function QItemSubType() As String Implements IisQItem.QItemSubType
            Return "guistatusProgressBar"
        End Function

        ' A new instance with the same values, for each GUI queue that receives it
        Public Function Clone() As Object Implements IisQItem.Clone
            Return New guistatusProgressBar(_Val, _Key, _bReset, _Max, _Min)
        End Function

    End Class

End Namespace
