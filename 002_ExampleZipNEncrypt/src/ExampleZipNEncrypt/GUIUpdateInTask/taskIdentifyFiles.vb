Imports System.IO.Path
Imports IxtaTo.Threading.Core.Classes
Namespace ExampleZipNEncrypt.GUIUpdateInTask
    ' Task (Runs on thread independantly of other tasks) 
    ' Updates User Interface via the instantiation of an event
    ' which is subscribed to by the main forms code
    Friend Class taskIdentifyFiles
        Inherits baseTask
        ' Declare objects to be used in the function
        Dim _colCtrl As New Microsoft.VisualBasic.Collection
        ''' <summary>
        ''' Only the first control registered becomes _GuiControl; later ones go into the collection
        ''' only.
        ''' </summary>
        Dim _bCopiedGui As Boolean = False


        Public Sub New()
            MyBase.New()
            ' Nothing to yet contruct in this class (yet)
        End Sub

        ''' <summary>
        ''' Handles one folder per item. Subfolders are not walked here; each is posted as its own
        ''' dataDirectory, so deeper levels are reached only when those items are processed.
        ''' </summary>
        Friend Overrides Sub Perform(ByRef Item As IisQItem)
            ' Trace that the identify task is processing one of a group
            ' of "work items" handled by this thread
            Debug.Print("Identify")
            With Item
                ' Collection.Add throws ArgumentException if a control with the same key is
                ' already registered with this task.
                If TypeOf Item Is dataExtraGUIControl Then
                    ' Add into the collection for use by this class (Error if 
                    ' duplicate key added - which I don't think is 
                    ' we can ignore)
                    With DirectCast(Item, dataExtraGUIControl)
                        ' Add GUI control to the collection of controls stored 
                        ' in the class
                        _colCtrl.Add(.Control, .Key, Nothing, Nothing)
                        ' Declare the GUI control to the instance variable of 
                        ' the class
                        If Not _bCopiedGui Then
                            _bCopiedGui = True
                            _GuiControl = .Control
                        End If
                    End With
                Else
                    ' Any other item type aborts the task instead of being skipped.
                    If Not TypeOf Item Is dataDirectory Then
                        ' Reject everything else as incorrect data being 
                        ' placed on the Q of the Identify Task
                        Throw New ArgumentException("An invalid object has been placed on the input Q of a taskIdentifyFiles Instance - process aborted")
                    Else
                        Dim dataDir As dataDirectory
                        dataDir = DirectCast(Item, dataDirectory)
                        ' Identify a directory "fileContainer" to process
                        Dim fileContainer As System.IO.DirectoryInfo
                        ' Create a processing reference directory (used for iterating
                        ' The totality of that directory file contents)
                        Dim targetDir As System.IO.DirectoryInfo = Nothing
                        ' Find the target container
                        Dim targetContainer As String
                        ' Assign fileContainer to the based upon the "Q Command"
                        ' Populate the directory listing in readiness to
                        ' to process each of them
                        With dataDir
                            ' GetDirectories and GetFiles below throw DirectoryNotFoundException
                            ' if this source folder does not exist.
                            fileContainer = New System.IO.DirectoryInfo(.SourcePath)
                            If .TargetPath <> "" Then
                                targetDir = New System.IO.DirectoryInfo(.TargetPath)
                                ' The output folder is created before any zip job is posted, so
                                ' the zip stage can open files in it. Subfolder targets are
                                ' created when their own items arrive.
                                If Not targetDir.Exists Then
                                    targetDir.Create()
                                End If
                            End If
                            PerformGuiUpdate(New guistatusTextBox("The directory currently being examined :" & .SourcePath, "IdentityTextBox"))
                        End With
                        ' Main routine used to process directories
                        With dataDir
                            If .ProcessSubDir Then
                                ' Loop thru the sub-directories of 'fileContainer' based on the file path specified
                                For Each SubdirectoryContainer As System.IO.DirectoryInfo In fileContainer.GetDirectories

                                    If SubdirectoryContainer.Exists Then
                                        ' Proceed with processing files in directory
                                        Dim _dataDir As dataDirectory
                                        ' With no output folder, the empty target is passed on, so
                                        ' subfolder outputs also stay beside their sources.
                                        If .TargetPath = "" Then
                                            _dataDir = New dataDirectory(SubdirectoryContainer.FullName, True, "")
                                        Else
                                            ' The output tree mirrors the source tree, e.g.
                                            ' subfolder "C:\in\a" with target "D:\out" gets
                                            ' "D:\out\a".
                                            _dataDir = New dataDirectory(SubdirectoryContainer.FullName, True, .TargetPath & "\" & SubdirectoryContainer.Name)
                                        End If
                                        ' Send message from here to directory path Q 
                                        SendToOutQ(_dataDir, False, "directorypathQ")
                                    End If
                                Next
                            End If
                            ' Files go to the output folder when one is given, otherwise back into
                            ' the folder being scanned. Each file becomes one zip job with
                            ' ".Zipped" appended, e.g. "a.txt" gives "a.txt.Zipped".
                            If .TargetPath = "" Then
                                targetContainer = fileContainer.FullName
                            Else
                                targetContainer = .TargetPath
                            End If

                            ' Logistics of processing files next  
                            ' Directory component has now been loaded 
                            For Each fileName As System.IO.FileInfo In fileContainer.GetFiles
                                ' Send to Destination File Transformation Object
                                ' (Notice Zipped + .Zipped = Encrypt + .Encrypted = Final Encrypted file
                                Dim fileTransformation As New dataFileTransformation(fileName.DirectoryName, fileName.Name, targetContainer, fileName.Name & ".Zipped")
                                ' Send the message to the Zip Name Q 
                                SendToOutQ(fileTransformation, False, "ZipfileQ")
                            Next
                        End With
                    End If
                End If
            End With
        End Sub

        Friend Overrides Sub UpdateGui(ByVal GUIUpdObj As Object)
            ' Copy object into interface 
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
