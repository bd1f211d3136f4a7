Imports IxtaTo.Threading.Core
Imports ExampleZipNEncrypt.GUIUpdateInTask

''' <summary>
''' Builds three thread units linked by named queues on the first start, and tears them all down on
''' stop.
''' </summary>
Public Class FrmMain
    Private facThreadUnit As New Factories.ThreadUnitFactory
    Private facQ As New Factories.QFactory
    ''' <summary>
    ''' True while the queues and thread units exist. Start builds them only when this is False, and
    ''' stop resets it.
    ''' </summary>
    Private bThreadUnitsOn As Boolean = False

    Private Sub btnZipExampleBegin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZipExampleBegin.Click
        Dim myDirectoryPath As dataDirectory = Nothing
        If Me.txtPath.Text <> "" Then
            '-- if the threadunitfactory hasnt yet been populated with thread units....

            If Not bThreadUnitsOn Then
                bThreadUnitsOn = True
                '-- add the qs
                facQ.Add(New Classes.baseQ_Wrapper("ZipfileQ"), "")
                facQ.Add(New Classes.baseQ_Wrapper("directorypathQ"), "")
                facQ.Add(New Classes.baseQ_Wrapper("EncryptFileQ"), "")

                facQ.Add(New Classes.baseQ_Wrapper("cmdZipfileQ"), "")
                facQ.Add(New Classes.baseQ_Wrapper("cmddirectorypathQ"), "")
                facQ.Add(New Classes.baseQ_Wrapper("cmdEncryptFileQ"), "")

                '-- add the thread units
                With facThreadUnit.CreateThreadUnit("ZipFiles", _
                                                    "ExampleZipNEncrypt.GUIUpdateInTask.taskZipFile", Nothing)
                    .addQ(facQ.Item("cmdZipfileQ"), Classes.Q_Priority.High, Classes.Q_Direction.InBound, -1)
                    .addQ(facQ.Item("ZipfileQ"), Classes.Q_Priority.Low, Classes.Q_Direction.InBound, -1)
                    ' The zip unit writes to EncryptFileQ, which the encrypt unit reads, so
                    ' zipping feeds straight into encryption.
                    .addQ(facQ.Item("EncryptFileQ"), Classes.Q_Priority.Low, Classes.Q_Direction.OutBound, -1)

                    '-- populate the queue with the files that need doing during the initialisation period
                    '-+ not needed here...

                    '--enqueue the initial shared GUI control data
                    facQ.Item("ZipfileQ").Enqueue(New dataExtraGUIControl(txtZip, "zipTextBox"))
                    facQ.Item("ZipfileQ").Enqueue(New dataExtraGUIControl(ListBox1, "sharedListBox"))
                    facQ.Item("ZipfileQ").Enqueue(New dataExtraGUIControl(ProgressBar1, "zipProgressBar"))
                    .Start()
                End With

                With facThreadUnit.CreateThreadUnit("EncryptFiles", _
                                                    "ExampleZipNEncrypt.GUIUpdateInTask.taskEncryptFile", Nothing)

                    .addQ(facQ.Item("cmdEncryptFileQ"), Classes.Q_Priority.High, Classes.Q_Direction.InBound, -1)
                    .addQ(facQ.Item("EncryptFileQ"), Classes.Q_Priority.Low, Classes.Q_Direction.InBound, -1)

                    '-- populate the queue with the files that need doing during the initialisation period
                    '-+ not needed here...

                    '-- enqueue the encryption key
                    .Start()
                    ' The key is read from txtPassword only on the first start. Later edits have
                    ' no effect until stop resets bThreadUnitsOn.
                    Dim refEncryptKey As New dataEncryptionKey(txtPassword.Text)
                    facQ.Item("EncryptFileQ").Enqueue(refEncryptKey)

                    '--enqueue the initial shared GUI control data
                    facQ.Item("EncryptFileQ").Enqueue(New dataExtraGUIControl(txtEncrypt, "encryptTextBox"))
                    facQ.Item("EncryptFileQ").Enqueue(New dataExtraGUIControl(ListBox1, "sharedListBox"))
                    facQ.Item("EncryptFileQ").Enqueue(New dataExtraGUIControl(ProgressBar2, "encryptProgressBar"))
                End With

                ' This unit is created last and the directory is enqueued after all setup items,
                ' so the key and control items are queued before any file reaches the other units.
                With facThreadUnit.CreateThreadUnit("IdentifyFiles", _
                                                    "ExampleZipNEncrypt.GUIUpdateInTask.taskIdentifyFiles", Nothing)
                    .addQ(facQ.Item("cmddirectorypathQ"), Classes.Q_Priority.High, Classes.Q_Direction.InBound, -1)
                    .addQ(facQ.Item("directorypathQ"), Classes.Q_Priority.Low, Classes.Q_Direction.InBound, -1)
                    ' directorypathQ is both its inbound and outbound queue, so this unit can
                    ' queue work back to itself.
                    .addQ(facQ.Item("directorypathQ"), Classes.Q_Priority.Low, Classes.Q_Direction.OutBound, -1)
                    .addQ(facQ.Item("ZipfileQ"), Classes.Q_Priority.Low, Classes.Q_Direction.OutBound, -1)

                    '-- populate the queue with the files that need doing during the initialisation period
                    '-+ not needed here...

                    .Start()

                    '--enqueue the initial shared GUI control data
                    facQ.Item("directorypathQ").Enqueue(New dataExtraGUIControl(txtStatus, "IdentityTextBox"))
                End With

            End If

            ' Every start, including repeats while the units run, queues one more directory. The
            ' target path is passed without a check.
            myDirectoryPath = New dataDirectory(txtPath.Text, cbIncSubDir.Checked, txtTrgPath.Text)

            facQ.Item("directorypathQ").Enqueue(myDirectoryPath)

        Else
            MsgBox("please populate the path field")
        End If

        '-- test to see if the GUI is still running while the threadunits are going
        txtFree.Text = "The Process has started - feel free to enter text here to prove that the GUI isnt being interfered with."
        txtFree.Focus()

    End Sub

    Private Sub btnZipExampleStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZipExampleStop.Click

        '-- change the cursor
        Dim oldCursor As Cursor
        Dim i As Integer = 1

        oldCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        facThreadUnit.abortAllThreadUnits(True)

        ' Waits for at most 1000 checks 10 ms apart. Finish runs next whether or not every unit
        ' has ended.
        Do While facThreadUnit.IsAnyAlive() And (i <= 1000)
            System.Threading.Thread.Sleep(10)
            i += 1
        Loop

        facThreadUnit.Finish()

        ' Clearing the queues and the flag makes the next start rebuild the queues, units, key and
        ' control bindings.
        facQ.Clear()
        bThreadUnitsOn = False

        '-- change the cursor
        Cursor.Current = oldCursor

        MsgBox("All the thread units have now closed")

    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' Both browse buttons share FB, so the dialog opens at the folder picked last. Cancel
        ' leaves the text unchanged.
        If FB.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtPath.Text = FB.SelectedPath
        End If
    End Sub

    Private Sub btnTrgBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTrgBrowse.Click
        If FB.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtTrgPath.Text = FB.SelectedPath
        End If
    End Sub
End Class
