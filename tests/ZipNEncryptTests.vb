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
    Friend ReadOnly Names() As String = {"a.txt", "b.bin", Path.Combine("sub", "c.txt")}

    ''' <summary>Two files and a subfolder holding one more.</summary>
    Friend Function MakeSource() As String
        Dim src As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Path.Combine(src, "sub"))
        File.WriteAllText(Path.Combine(src, Names(0)), "first file")
        File.WriteAllBytes(Path.Combine(src, Names(1)), Enumerable.Range(0, 50000).Select(Function(i) CByte(i * 7 Mod 251)).ToArray())
        File.WriteAllText(Path.Combine(src, Names(2)), "in the subfolder")
        Return src
    End Function

    Friend Function Lines(ByVal list As ListBox, ByVal start As String) As Integer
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
                Assert.Equal(Path.GetFileName(name), archive.Entries.Single.Name)
                Using entry As Stream = archive.Entries.Single.Open, copy As New MemoryStream
                    entry.CopyTo(copy)
                    Assert.Equal(File.ReadAllBytes(Path.Combine(src, name)), copy.ToArray)
                End Using
            End Using
            Dim decrypted As String = Path.GetTempFileName
            Assert.True(New clsEncryptDecrypt(phrase).transform(zipped & ".Encrypted", decrypted, False))
            Assert.Equal(File.ReadAllBytes(zipped), File.ReadAllBytes(decrypted))
        Next
    End Sub
End Module

''' <summary>
''' Jobs 4-5 of 002 through FrmMain's own Start button, and the rules its tasks and library keep.
''' </summary>
Public Class ZipNEncryptTests
    Public Sub New()
        ThreadTaskFactory.addAssembly("App")
    End Sub

    Private Shared Function Field(ByVal form As FrmMain, ByVal name As String) As FieldInfo
        Return GetType(FrmMain).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
    End Function

    Private Shared Sub Start(ByVal form As FrmMain, ByVal src As String, ByVal trg As String)
        OnGui(Sub()
                  form.txtPath.Text = src
                  form.txtTrgPath.Text = trg
                  form.cbIncSubDir.Checked = True
                  form.btnZipExampleBegin.PerformClick()
              End Sub)
    End Sub

    <Fact>
    Public Sub StartZipsAndEncryptsEveryFileIntoTheMirroredTarget()
        Dim form As FrmMain = ShowForm(Of FrmMain)()
        Dim src As String = MakeSource()
        Start(form, src, src & ".out")

        Assert.True(WaitFor(Function() Lines(form.ListBox1, "Encryption Complete") = 3))
        AssertZippedAndEncrypted(src, src & ".out", form.txtPassword.Text)
        Assert.Equal(3, Lines(form.ListBox1, "Zipping Complete"))
        CType(Field(form, "facThreadUnit").GetValue(form), ThreadUnitFactory).abortAllThreadUnits(True)
    End Sub

    <Fact>
    Public Sub StopEndsEveryUnitAndALaterStartBuildsThemAgain()
        Dim form As FrmMain = ShowForm(Of FrmMain)()
        Dim facThreadUnit As ThreadUnitFactory = CType(Field(form, "facThreadUnit").GetValue(form), ThreadUnitFactory)
        Dim src As String = MakeSource()
        Start(form, src, src & ".1")
        Assert.True(WaitFor(Function() Lines(form.ListBox1, "Encryption Complete") = 3))
        Assert.Throws(Of ArgumentException)(Function() facThreadUnit.CreateThreadUnit("ZipFiles", "ExampleZipNEncrypt.GUIUpdateInTask.taskZipFile", Nothing))

        ' What the Stop button does before its message box.
        facThreadUnit.abortAllThreadUnits(True)
        Assert.False(facThreadUnit.IsAnyAlive)
        facThreadUnit.Finish()
        CType(Field(form, "facQ").GetValue(form), QFactory).Clear()
        Field(form, "bThreadUnitsOn").SetValue(form, False)

        Start(form, src, src & ".2")
        Assert.True(WaitFor(Function() Lines(form.ListBox1, "Encryption Complete") = 6))
        AssertZippedAndEncrypted(src, src & ".2", form.txtPassword.Text)
        facThreadUnit.abortAllThreadUnits(True)
    End Sub

    <Fact>
    Public Sub TasksRefuseItemsTheyCannotHandle()
        Dim file As IisQItem = New dataFileTransformation("a", "b", "c", "d")
        Dim key As IisQItem = New dataEncryptionKey("a phrase")
        Assert.Throws(Of ArgumentException)(Sub() Call New taskEncryptFile().Perform(file))
        Assert.Throws(Of ArgumentException)(Sub() Call New taskZipFile().Perform(key))
        Assert.Throws(Of ArgumentException)(Sub() Call New taskIdentifyFiles().Perform(key))
    End Sub

    <Fact>
    Public Sub SynchronisedWrapperRefusesAnItemPastItsCapacity()
        Dim q As baseQ_Wrapper = New baseQ_Wrapper("Q").getSynchronisedWrapper(Q_Direction.InBound, Q_Priority.Low, 2)
        q.Enqueue(New dataEncryptionKey("1"))
        q.Enqueue(New dataEncryptionKey("2"))

        Assert.Throws(Of Exception)(Function() q.Enqueue(New dataEncryptionKey("3")))
        Assert.Equal(2, q.Count)
    End Sub
End Class
