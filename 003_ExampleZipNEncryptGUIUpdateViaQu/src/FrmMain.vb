' Runs a queue-driven pipeline that finds files under a folder, zips them, encrypts the results
' and reports progress on the form, with each stage on its own thread unit so the GUI stays
' responsive. Work moves between units only through named queues held in facQ. IdentifyFiles feeds
' ZipFiles through ZipfileQ, and ZipFiles feeds EncryptFiles through EncryptFileQ. Each worker
' also posts to queues drained by GUI-update units, each bound to one control. The first Begin
' click builds all queues and units, guarded by bThreadUnitsOn, and later clicks only enqueue
' another folder request; Stop aborts every unit, clears the queues and resets the flag so the
' next Begin rebuilds everything.
Imports IxtaTo.Threading.Core.Factories
Imports IxtaTo.Threading.Core.Classes

Public Class FrmMain

    ''' <summary>
    ''' Creates and tracks every thread unit; Stop uses it to abort them, poll whether any is alive
    ''' and finish them.
    ''' </summary>
    Private facThreadUnit As New ThreadUnitFactory
    ''' <summary>
    ''' Holds the queues by name, so a unit and this form reach the same queue object by looking up
    ''' the same name string.
    ''' </summary>
    Private facQ As New QFactory


    ''' <summary>
    ''' True while the queues and thread units exist; it is set on the first Begin and cleared only
    ''' by Stop.
    ''' </summary>
    Private bThreadUnitsOn As Boolean = False

    Private Sub btnZipExampleBegin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZipExampleBegin.Click
        '---------------------------------------------------------------------------------------------
        'Purpose: Kick that puppy off 
        '---------------------------------------------------------------------------------------------
        Dim data As dataDirectory = Nothing
        ' An empty path shows a message and starts nothing; the target path and password are not
        ' checked here.
        If Me.txtPath.Text <> "" Then
            If Not bThreadUnitsOn Then
                ' first time start ONLY

                bThreadUnitsOn = True

                ' Every queue is registered before any unit refers to it, because addQ receives
                ' the object looked up from facQ by name.
                facQ.Add(New baseQ_Wrapper("TextboxcontrolQ"), "")
                facQ.Add(New baseQ_Wrapper("zipTextboxcontrolQ"), "")
                facQ.Add(New baseQ_Wrapper("encryptTextboxcontrolQ"), "")
                facQ.Add(New baseQ_Wrapper("ZipProgressBarQ"), "")
                facQ.Add(New baseQ_Wrapper("EncryptProgressBarQ"), "")
                facQ.Add(New baseQ_Wrapper("ListBoxQ"), "")
                facQ.Add(New baseQ_Wrapper("ZipfileQ"), "")
                facQ.Add(New baseQ_Wrapper("directorypathQ"), "")
                facQ.Add(New baseQ_Wrapper("EncryptFileQ"), "")
                facQ.Add(New baseQ_Wrapper("cmdZipProgressBarQ"), "")
                facQ.Add(New baseQ_Wrapper("cmdEncryptProgressBarQ"), "")
                facQ.Add(New baseQ_Wrapper("cmdListBoxQ"), "")
                facQ.Add(New baseQ_Wrapper("cmdZipfileQ"), "")
                facQ.Add(New baseQ_Wrapper("cmddirectorypathQ"), "")
                facQ.Add(New baseQ_Wrapper("cmdEncryptFileQ"), "")

                ''''''''''''''''''''''''''''''''''''''''''''''''
                '' instantiate textboxUpdateThreadUnits
                Dim tu As baseThreadUnit

                'instantiate NEW textbox update thread unit
                tu = facThreadUnit.CreateThreadUnit("TextBoxGuiUpdate", "ExampleZipNEncrypt.GUIUpdateViaQueues.taskUpdateGui", Me.txtStatus)
                ' Each text-box unit has a single inbound queue and is given the control it
                ' updates as the third argument; the same task type serves every GUI unit.
                tu.addQ(facQ("TextboxcontrolQ"), Q_Priority.Low, Q_Direction.InBound, -1)
                tu.Start()

                tu = facThreadUnit.CreateThreadUnit("encryptTextBoxGuiUpdate", "ExampleZipNEncrypt.GUIUpdateViaQueues.taskUpdateGui", Me.txtEncrypt)
                tu.addQ(facQ("encryptTextboxcontrolQ"), Q_Priority.Low, Q_Direction.InBound, -1)
                tu.Start()

                tu = facThreadUnit.CreateThreadUnit("zipTextBoxGuiUpdate", "ExampleZipNEncrypt.GUIUpdateViaQueues.taskUpdateGui", Me.txtZip)
                tu.addQ(facQ("zipTextboxcontrolQ"), Q_Priority.Low, Q_Direction.InBound, -1)
                tu.Start()


                ''''''''''''''''''''''''''''''''''''''''''''''''
                '' instantiate progessBarUpdateThreadUnits
                'instantiate progress bar update thread unit
                tu = facThreadUnit.CreateThreadUnit("ZipProgressBarGuiUpdate", "ExampleZipNEncrypt.GUIUpdateViaQueues.taskUpdateGui", Me.ProgressBar1)
                ' Progress-bar and list-box units read a high-priority cmd queue next to their
                ' low-priority data queue; nothing in this form enqueues onto the cmd queues.
                tu.addQ(facQ("cmdZipProgressBarQ"), Q_Priority.High, Q_Direction.InBound, -1)
                tu.addQ(facQ("ZipProgressBarQ"), Q_Priority.Low, Q_Direction.InBound, -1)
                tu.Start()

                'instantiate progress bar update thread unit
                tu = facThreadUnit.CreateThreadUnit("EncryptProgressBarGuiUpdate", "ExampleZipNEncrypt.GUIUpdateViaQueues.taskUpdateGui", Me.ProgressBar2)
                tu.addQ(facQ("cmdEncryptProgressBarQ"), Q_Priority.High, Q_Direction.InBound, -1)
                tu.addQ(facQ("EncryptProgressBarQ"), Q_Priority.Low, Q_Direction.InBound, -1)
                tu.Start()

                ''''''''''''''''''''''''''''''''''''''''''''''''
                '' instantiate ListBoxUpdateThreadUnits
                'instantiate ListBox update thread unit
                tu = facThreadUnit.CreateThreadUnit("ListBoxGuiUpdate", "ExampleZipNEncrypt.GUIUpdateViaQueues.taskUpdateGui", Me.ListBox1)
                tu.addQ(facQ("cmdListBoxQ"), Q_Priority.High, Q_Direction.InBound, -1)
                tu.addQ(facQ("ListBoxQ"), Q_Priority.Low, Q_Direction.InBound, -1)
                tu.Start()

                'instantiate ZipFile thread unit
                tu = facThreadUnit.CreateThreadUnit("ZipFiles", "ExampleZipNEncrypt.GUIUpdateViaQueues.taskZipFile", Nothing)
                ' ZipFiles reads zip requests and posts progress, list entries and status text to
                ' the GUI queues, plus items to EncryptFileQ, which EncryptFiles reads.
                tu.addQ(facQ("cmdZipfileQ"), Q_Priority.High, Q_Direction.InBound, -1)
                tu.addQ(facQ("ZipfileQ"), Q_Priority.Low, Q_Direction.InBound, -1)
                'outbound objects
                tu.addQ(facQ("ZipProgressBarQ"), Q_Priority.Low, Q_Direction.OutBound, -1)
                tu.addQ(facQ("ListBoxQ"), Q_Priority.Low, Q_Direction.OutBound, -1)
                tu.addQ(facQ("EncryptFileQ"), Q_Priority.Low, Q_Direction.OutBound, -1)
                tu.addQ(facQ("zipTextboxcontrolQ"), Q_Priority.Low, Q_Direction.OutBound, -1)

                tu.Start()

                'Instantiate EncryptFile thread unit
                tu = facThreadUnit.CreateThreadUnit("EncryptFiles", "ExampleZipNEncrypt.GUIUpdateViaQueues.taskEncryptFile", Nothing)

                'inbound objects
                tu.addQ(facQ("cmdEncryptFileQ"), Q_Priority.High, Q_Direction.InBound, -1)
                tu.addQ(facQ("EncryptFileQ"), Q_Priority.Low, Q_Direction.InBound, -1)
                'outbound objects
                tu.addQ(facQ("EncryptProgressBarQ"), Q_Priority.Low, Q_Direction.OutBound, -1)
                tu.addQ(facQ("ListBoxQ"), Q_Priority.Low, Q_Direction.OutBound, -1)
                tu.addQ(facQ("encryptTextboxcontrolQ"), Q_Priority.Low, Q_Direction.OutBound, -1)
                tu.Start()

                ' The key is enqueued after EncryptFiles has started but before IdentifyFiles
                ' exists and before the folder request below. That makes it the first item on
                ' EncryptFileQ, ahead of anything ZipFiles can put there.
                Dim encrypt As New dataEncryptionKey(Me.txtPassword.Text)
                facQ("EncryptFileQ").Enqueue(encrypt)

                'instantiate IdentifyFiles thread unit
                tu = facThreadUnit.CreateThreadUnit("IdentifyFiles", "ExampleZipNEncrypt.GUIUpdateViaQueues.taskIdentifyFiles", Nothing)

                'inbound objects
                tu.addQ(facQ("cmddirectorypathQ"), Q_Priority.High, Q_Direction.InBound, -1)
                ' directorypathQ is both inbound and outbound for IdentifyFiles, so this unit can
                ' post directory requests back to its own input.
                tu.addQ(facQ("directorypathQ"), Q_Priority.Low, Q_Direction.InBound, -1)
                'outbound objects
                tu.addQ(facQ("directorypathQ"), Q_Priority.Low, Q_Direction.OutBound, -1)
                tu.addQ(facQ("ZipfileQ"), Q_Priority.Low, Q_Direction.OutBound, -1)
                tu.addQ(facQ("TextboxcontrolQ"), Q_Priority.Low, Q_Direction.OutBound, -1)
                ' IdentifyFiles starts last, after every downstream unit is running and the key is
                ' already queued.
                tu.Start()
            End If

            ' This runs on every valid click. Once the units are running, a second click just
            ' queues another folder for the same pipeline.
            data = New dataDirectory(Me.txtPath.Text, Me.cbIncSubDir.Checked, Me.txtTrgPath.Text)
            facQ("directorypathQ").Enqueue(data)
        Else
            MsgBox("please populate the path field")
        End If

        ' These lines run whether or not the path was filled in.
        Me.txtFree.Text = "The Process has started - feel free to enter text here to prove that the GUI isnt being interfered with."
        Me.txtFree.Focus()

    End Sub

    Private Sub btnZipExampleStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZipExampleStop.Click
        '---------------------------------------------------------------------------------------------
        'Purpose: Shut the thread units down
        '---------------------------------------------------------------------------------------------
        Dim cnt As Integer = 1
        ' The current cursor is saved so it can be restored once the wait cursor is no longer
        ' needed.
        Dim c As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        ' Every unit is aborted first, and the loop below then polls IsAnyAlive, ending as soon as
        ' none is alive.
        facThreadUnit.abortAllThreadUnits(True)

        'wait for the all of the thread units to release before cleaning up
        Do Until Not facThreadUnit.IsAnyAlive Or cnt > 1000
            ' The wait is capped at 1000 checks 10 ms apart, so it ends even if a unit stays alive.
            System.Threading.Thread.Sleep(10)
            cnt += 1
        Loop

        ' Finish and Clear run even if the wait ran out with a unit still alive.
        facThreadUnit.Finish()
        facQ.Clear()

        'assuming the abort all threadunit worked, we now have 0 threadunits, and we can restart the process
        bThreadUnitsOn = False


        Cursor.Current = c
        MsgBox("All the thread units have now closed")
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' Both browse buttons share the FB dialog, and a cancelled dialog leaves the text box
        ' unchanged.
        If FB.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.txtPath.Text = Me.FB.SelectedPath
        End If
    End Sub

    Private Sub btnTrgBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTrgBrowse.Click
        If FB.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.txtTrgPath.Text = Me.FB.SelectedPath
        End If
    End Sub
End Class
