Imports System.IO.Path
Imports System.Security.Cryptography
Imports IxtaTo.Threading.Core.Classes
Namespace ExampleZipNEncrypt.GUIUpdateInTask
    ' Task (Runs on thread independantly of other tasks) 
    ' Updates User Interface via the instantiation of an event
    ' which is subscribed to by the main forms code

    Friend Class taskEncryptFile
        Inherits baseTask

        ' This constructor enables a taskinfo object to be instantiated
        Sub New()
            MyBase.New()

        End Sub

        ' Declare variables needed in this subclass

        Dim _colCtrl As New Microsoft.VisualBasic.Collection
        Dim _bCopiedGui As Boolean = False
        ''' <summary>
        ''' Built once from the first key received and reused for every later file. A later key item
        ''' never replaces it.
        ''' </summary>
        Dim _Encrypt As clsEncryptDecrypt = Nothing

        Friend Overrides Sub Perform(ByRef Item As IisQItem)
            Dim qItem As dataFileTransformation
            With Item
                ' Collection.Add throws ArgumentException if this task already holds a control
                ' under the same key.
                If TypeOf Item Is dataExtraGUIControl Then
                    ' Add into the collection for use by this class (Error if duplicate key added - which I don't think is 
                    ' we can ignore)
                    With DirectCast(Item, dataExtraGUIControl)
                        ' Add GUI control to the collection of controls stored in the class

                        _colCtrl.Add(.Control, .Key, Nothing, Nothing)
                        ' Declare the GUI control to the instance variable of the class
                        If Not _bCopiedGui Then
                            _bCopiedGui = True
                            _GuiControl = .Control
                        End If
                    End With
                Else ' Not an extra control input process Encrypt Key
                    ' The key must arrive before any other non-control item, otherwise the task
                    ' aborts. Once a key is held, items that are neither a file pair nor a
                    ' control, including another key, are ignored without error.
                    If Not TypeOf Item Is dataEncryptionKey And _Encrypt Is Nothing Then
                        ' Q Empty & Not Yet Encrypted - Violation
                        Throw New ArgumentException("No encryption key has been placed on the input Q of a taskEncryptFile Instance - process aborted")
                    ElseIf _Encrypt Is Nothing Then
                        ' Instantiate the clsencrypt instance based on the passed encryption key
                        ' then pass the progresshandler delagation
                        _Encrypt = New clsEncryptDecrypt(CStr(DirectCast(Item, dataEncryptionKey).encryptionKey))
                        ' Assign the Progress handler delegation to the progress event
                        AddHandler _Encrypt.Progress, AddressOf ProgressHandlerEncrypt
                    End If
                    ' Not an extra control input process file identity
                    ' --------------------------------------------------------
                    If TypeOf Item Is dataFileTransformation Then
                        ' The bar is reset to 0..100 first, so the progress events during the
                        ' transform, which set Value without a reset, must report 0 to 100.
                        qItem = DirectCast(Item, dataFileTransformation)
                        ' Transform file - GUI update 0 baseline settings
                        PerformGuiUpdate(New guistatusProgressBar(0, "encryptProgressBar", True, 100, 0))
                        ' Update the screen location with the source code file
                        ' we are about to encrypt
                        PerformGuiUpdate(New guistatusTextBox(qItem.sourceFileName, "encryptTextBox"))
                        ' Send a message (Listview box) to the screen that encryption is
                        ' about to commence
                        PerformGuiUpdate(New guistatusListBox("Encryption Started: " & qItem.sourceFileName & " is being encrypted", "sharedListBox"))
                        ' Fire off the transform command - note this is EXTREMELY SIMPLE
                        ' However this statement Instantiating & executing the .Transform Command may be 
                        ' instantiated far more elaborately as above reflecting resource establishment
                        _Encrypt.transform(qItem.sourceFullName, qItem.destinationFullName, True)

                        ' Reflect that encryption has now completed on the GUI
                        ' Transform file - GUI update 0 baseline settings
                        PerformGuiUpdate(New guistatusProgressBar(0, "encryptProgressBar", True, 100, 0))
                        ' The bar goes back to 0 after the transform returns, so the last value
                        ' from the progress events is not left showing.
                        PerformGuiUpdate(New guistatusTextBox(qItem.sourceFileName & " *COMPLETED* ", "encryptTextBox"))
                        ' Send a message (Listview box) to the screen that encryption
                        ' has completed
                        PerformGuiUpdate(New guistatusListBox("Encryption Complete: " & qItem.sourceFileName & " encrypted to " & qItem.destinationFullName, "sharedListBox"))
                    End If
                End If
            End With
        End Sub
        ' ProgressHandlerEncrypt
        Private Sub ProgressHandlerEncrypt(ByVal sender As Object, ByVal e As clsEncryptEventArgs)
            ' Update the progress bar in the forms code - based upon the event being subscribed to
            PerformGuiUpdate(New guistatusProgressBar(e.percentageDone, "encryptProgressBar", False, 100, 0))
        End Sub

        ''' <summary>
        ''' Detaching the handler after the base finish stops the encryptor keeping this task
        ''' reachable through the event delegate.
        ''' </summary>
        Friend Overrides Sub Finish()
            ' As this is an inherited method - we'll call it unnessarily but enable the coder
            ' to implement it in the generated code as required
            MyBase.Finish()

            ' On completion REMOVE the handle & delegation from the progress event
            ' (there is none while no key has arrived)
            If _Encrypt IsNot Nothing Then RemoveHandler _Encrypt.Progress, AddressOf ProgressHandlerEncrypt
        End Sub

        ''' <summary>
        ''' Messages keyed to a control this task has not registered are dropped without error.
        ''' </summary>
        Friend Overrides Sub UpdateGui(ByVal GUIUpdObj As Object)
            Dim _GUIChg As IisGuiStatusChg
            _GUIChg = DirectCast(GUIUpdObj, IisGuiStatusChg)

            ' Check whether the Gui control we need " has landed in the GUI control collection"
            If _colCtrl.Contains(_GUIChg.GUIControlKey) Then
                ' Run the GUI Updating process on the GUI as required in the 
                _GUIChg.UpdateControl(DirectCast(_colCtrl(_GUIChg.GUIControlKey), Windows.Forms.Control))
            End If
        End Sub

    End Class
End Namespace
