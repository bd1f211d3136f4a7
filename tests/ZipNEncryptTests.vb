Imports System.IO
Imports System.IO.Compression
Imports System.Reflection
Imports IxtaTo.Threading.Core.Classes
Imports IxtaTo.Threading.Core.Factories
Imports ExampleZipNEncrypt.GUIUpdateInTask

''' <summary>
''' Source folders for the zip and encrypt examples, and the checks of what they write.
''' </summary>
Friend Module ZipNEncryptFiles
    ''' <summary>
    ''' The third name lies in a subfolder and is built with the platform's separator, so the checks
    ''' reach the mirrored target folder.
    ''' </summary>
    Friend ReadOnly Names() As String = {"a.txt", "b.bin", Path.Combine("sub", "c.txt")}

    ''' <summary>Two files and a subfolder holding one more.</summary>
    Friend Function MakeSource() As String
        ' A new folder under the temp path for each call keeps runs apart.
        Dim src As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Path.Combine(src, "sub"))
        File.WriteAllText(Path.Combine(src, Names(0)), "first file")
        ' i * 7 Mod 251 stays below 251, so CByte never overflows, and 50000 such bytes make a
        ' binary file much larger than the text files.
        File.WriteAllBytes(Path.Combine(src, Names(1)), Enumerable.Range(0, 50000).Select(Function(i) CByte(i * 7 Mod 251)).ToArray())
        File.WriteAllText(Path.Combine(src, Names(2)), "in the subfolder")
        Return src
    End Function

    Friend Function Find(ByVal form As Form, ByVal name As String) As Control
        ' Searches nested controls too, and Single throws unless exactly one control has the name.
        Return form.Controls.Find(name, True).Single
    End Function

    Friend Function Lines(ByVal form As Form, ByVal start As String) As Integer
        Dim list As ListBox = CType(Find(form, "ListBox1"), ListBox)
        ' Counts the ListBox1 lines that begin with the given text, read on the GUI thread.
        Return OnGui(Function() list.Items.Cast(Of Object).Count(Function(o) o.ToString.StartsWith(start)))
    End Function

    ''' <summary>
    ''' Unzipped, each x.Zipped in the target holds x; decrypted with the phrase, each
    ''' x.Zipped.Encrypted gives back x.Zipped.
    ''' </summary>
    Friend Sub AssertZippedAndEncrypted(ByVal src As String, ByVal trg As String, ByVal phrase As String)
        For Each name As String In Names
            Dim zipped As String = Path.Combine(trg, name & ".Zipped")
            Using archive As New ZipArchive(File.OpenRead(zipped))
                ' The archive must hold one entry, named by the file name alone without its
                ' subfolder, whose bytes equal the source's.
                Assert.Equal(Path.GetFileName(name), archive.Entries.Single.Name)
                Using entry As Stream = archive.Entries.Single.Open, copy As New MemoryStream
                    entry.CopyTo(copy)
                    Assert.Equal(File.ReadAllBytes(Path.Combine(src, name)), copy.ToArray)
                End Using
            End Using
            Dim decrypted As String = Path.GetTempFileName
            ' The .Encrypted file is transformed back with the form's phrase into a temp file.
            ' transform must report True, and the result must equal the .Zipped file byte for
            ' byte.
            Assert.True(New clsEncryptDecrypt(phrase).transform(zipped & ".Encrypted", decrypted, False))
            Assert.Equal(File.ReadAllBytes(zipped), File.ReadAllBytes(decrypted))
        Next
    End Sub
End Module

''' <summary>
''' Jobs 4-5 and 7-8: the Start button of either zip and encrypt form, and the Stop button's steps.
''' </summary>
Public MustInherit Class ZipNEncryptFormTests(Of F As {Form, New})
    Public Sub New()
        ' Adds the assembly of the form under test, so each derived class resolves its own task
        ' types.
        ThreadTaskFactory.addAssembly(GetType(F).Assembly.GetName.Name)
    End Sub

    Private Shared Function Field(ByVal name As String) As FieldInfo
        ' Reads the form's private instance fields by name. A missing name gives Nothing, and the
        ' GetValue after it would then throw.
        Return GetType(F).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
    End Function

    Private Shared Sub Start(ByVal form As F, ByVal src As String, ByVal trg As String)
        OnGui(Sub()
                  Find(form, "txtPath").Text = src
                  Find(form, "txtTrgPath").Text = trg
                  CType(Find(form, "cbIncSubDir"), CheckBox).Checked = True
                  ' The fields are set and the button clicked on the GUI thread, as a user's click
                  ' would be. Subfolders are included, so c.txt is reached.
                  CType(Find(form, "btnZipExampleBegin"), Button).PerformClick()
              End Sub)
    End Sub

    Private Shared Function Phrase(ByVal form As F) As String
        Return OnGui(Function() Find(form, "txtPassword").Text)
    End Function

    <Fact>
    Public Sub StartZipsAndEncryptsEveryFileIntoTheMirroredTargetAndAgainQueuesAnother()
        Dim form As F = ShowForm(Of F)()
        Dim src As String = MakeSource()
        Start(form, src, src & ".1")
        ' Starting again while the first run works queues a second run into another target.
        Start(form, src, src & ".2")

        ' Three files per run give 3 Encryption Complete lines, so 6 means both runs have finished
        ' encrypting.
        Assert.True(WaitFor(Function() Lines(form, "Encryption Complete") = 6))
        AssertZippedAndEncrypted(src, src & ".1", Phrase(form))
        AssertZippedAndEncrypted(src, src & ".2", Phrase(form))
        Assert.Equal(6, Lines(form, "Zipping Complete"))
        Assert.True(WaitFor(Function() OnGui(Function() Find(form, "txtEncrypt").Text).EndsWith("*COMPLETED* ")))
        Assert.EndsWith("*COMPLETED* ", OnGui(Function() Find(form, "txtZip").Text))
        Assert.StartsWith("The directory currently being examined", OnGui(Function() Find(form, "txtStatus").Text))
        ' The units are aborted so their threads do not outlive the test.
        CType(Field("facThreadUnit").GetValue(form), ThreadUnitFactory).abortAllThreadUnits(True)
    End Sub

    <Fact>
    Public Sub StopEndsEveryUnitAndALaterStartBuildsThemAgain()
        Dim form As F = ShowForm(Of F)()
        Dim facThreadUnit As ThreadUnitFactory = CType(Field("facThreadUnit").GetValue(form), ThreadUnitFactory)
        Dim src As String = MakeSource()
        Start(form, src, src & ".1")
        Assert.True(WaitFor(Function() Lines(form, "Encryption Complete") = 3))
        ' The task type is read from the live unit, so the check suits either form's zip task.
        Dim zipTask As String = facThreadUnit("ZipFiles")._ThreadWorker.Task.GetType.FullName
        ' ZipFiles is still alive after its run, so a new unit of that name is refused.
        Assert.Throws(Of ArgumentException)(Function() facThreadUnit.CreateThreadUnit("ZipFiles", zipTask, Nothing))

        ' What the Stop button does before its message box.
        facThreadUnit.abortAllThreadUnits(True)
        Assert.True(WaitFor(Function() Not facThreadUnit.IsAnyAlive, 5))
        facThreadUnit.Finish()
        CType(Field("facQ").GetValue(form), QFactory).Clear()
        ' The form's flag is cleared as in the Stop steps, so the next Start builds the units
        ' again.
        Field("bThreadUnitsOn").SetValue(form, False)

        Start(form, src, src & ".2")
        ' The list keeps the first run's 3 lines, so 6 marks the end of the second run.
        Assert.True(WaitFor(Function() Lines(form, "Encryption Complete") = 6))
        AssertZippedAndEncrypted(src, src & ".2", Phrase(form))
        facThreadUnit.abortAllThreadUnits(True)
    End Sub
End Class

''' <summary>
''' 002, whose tasks update the controls themselves, and the rules its tasks and library keep.
''' </summary>
Public Class ZipNEncryptInTaskTests
    Inherits ZipNEncryptFormTests(Of FrmMain)

    <Fact>
    Public Sub TasksRefuseItemsTheyCannotHandle()
        Dim file As IisQItem = New dataFileTransformation("a", "b", "c", "d")
        Dim key As IisQItem = New dataEncryptionKey("a phrase")
        ' Each task raises ArgumentException for an item of a type it does not handle.
        Assert.Throws(Of ArgumentException)(Sub() Call New taskEncryptFile().Perform(file))
        Assert.Throws(Of ArgumentException)(Sub() Call New taskZipFile().Perform(key))
        Assert.Throws(Of ArgumentException)(Sub() Call New taskIdentifyFiles().Perform(key))
    End Sub

    <Fact>
    Public Sub WorkerDrainsHighQueuesBeforeLowOnesAndStopsOnTheAbortBehindThem()
        Dim list As ListBox = GuiHost.Host(New ListBox)
        Dim worker As New baseThreadWorker
        worker.Task = New taskUpdateGui
        worker.TaskGuiControl = list
        Dim high As New baseQ_Wrapper("H"), low As New baseQ_Wrapper("L")
        worker.addQ(high, Q_Priority.High, Q_Direction.InBound, -1)
        worker.addQ(low, Q_Priority.Low, Q_Direction.InBound, -1)
        ' The low items go in first, yet the high ones are performed first. The abort command sits
        ' behind the low items.
        For Each text As String In {"l1", "l2"}
            low.Enqueue(New guistatusListBox(text, "sharedListBox"))
        Next
        For Each text As String In {"h1", "h2"}
            high.Enqueue(New guistatusListBox(text, "sharedListBox"))
        Next
        low.Enqueue(New qItem_AbortThreadCommand)

        worker.ProcessInputs()
        ' The newest line is at the top of the list.
        Assert.Equal({"l2", "l1", "h2", "h1"}, OnGui(Function() list.Items.Cast(Of String).ToArray))

        high.Enqueue(New guistatusListBox("h3", "sharedListBox"))
        low.Enqueue(New guistatusListBox("l3", "sharedListBox"))
        worker.IssueAbortRequest()
        worker.ProcessInputs()
        ' With an abort request issued, h3 from the high queue is performed and l3 stays unread in
        ' the low queue.
        Assert.Equal("h3", OnGui(Function() list.Items(0)))
        Assert.Equal(1, low.Count)
    End Sub

    <Fact>
    Public Sub GuiThreadCanReadTheControlWhileATaskWaitsToUpdateIt()
        Dim box As TextBox = GuiHost.Host(New TextBox)
        Dim task As New taskUpdateGui
        task.GuiControl = box

        ' The GUI thread reads GuiControl while a worker calls PerformGuiUpdate. The worker must
        ' end within five seconds, and the text must then be set.
        Assert.True(UpdatesWhileGuiReads(Function() task.GuiControl, Sub() task.PerformGuiUpdate(New guistatusTextBox("updated", "zipTextBox"))))
        Assert.Equal("updated", OnGui(Function() box.Text))
    End Sub

    <Fact>
    Public Sub ShortPhrasesMakeAKeyAndTextKeepsItsCharacters()
        For Each phrase As String In {"abc", ""}
            Dim crypt As New clsEncryptDecrypt(phrase)
            ' Both a three-character phrase and an empty one must make a usable key, and the
            ' non-ASCII characters must survive the round trip.
            Assert.Equal("Grüße aus Köln", crypt.DecryptTextFromMemory(crypt.EncryptTextToMemory("Grüße aus Köln")))
        Next
    End Sub

    <Fact>
    Public Sub SynchronisedWrapperRefusesAnItemPastItsCapacity()
        Dim q As baseQ_Wrapper = New baseQ_Wrapper("Q").getSynchronisedWrapper(Q_Direction.InBound, Q_Priority.Low, 2)
        q.Enqueue(New dataEncryptionKey("1"))
        q.Enqueue(New dataEncryptionKey("2"))

        ' With capacity 2, the third item is refused and the count stays at 2.
        Assert.Throws(Of Exception)(Function() q.Enqueue(New dataEncryptionKey("3")))
        Assert.Equal(2, q.Count)
    End Sub
End Class

''' <summary>
''' 003, whose tasks send their GUI updates through a queue per control.
''' </summary>
Public Class ZipNEncryptViaQueuesTests
    Inherits ZipNEncryptFormTests(Of ExampleZipNEncrypt.GUIUpdateViaQueues.FrmMain)

    <Fact>
    Public Sub TaskUpdateGuiRefusesAnItemThatIsNoGuiStatus()
        Dim key As IisQItem = New dataEncryptionKey("a phrase")
        ' The via-queues taskUpdateGui raises ArgumentException for an item that is not a GUI
        ' status.
        Assert.Throws(Of ArgumentException)(Sub() Call New ExampleZipNEncrypt.GUIUpdateViaQueues.taskUpdateGui().Perform(key))
    End Sub
End Class
