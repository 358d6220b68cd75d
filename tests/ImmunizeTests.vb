Imports Autorun_Killer

''' <summary>
''' Each test gets its own empty temporary folder. The constructor creates it and Dispose removes
''' it, and xUnit builds a new instance for every test. The path ends in "/", so file names are
''' appended to it directly.
''' </summary>
Public Class ImmunizeTests
    Implements IDisposable

    ' Stands in for a removable drive: the scan lists none on Linux.
    Private ReadOnly _drive As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()) & "/"

    Public Sub New()
        Directory.CreateDirectory(_drive)
    End Sub

    ''' <summary>Picks the stand-in drive as the scan would list it, clicks Start and waits for the run to end.</summary>
    Private Sub RunStart(form As MainForm)
        form.Show()
        ' The form's own scan finds no drive here and leaves NoDrive true. Start goes on to this
        ' entry only when the list holds it and NoDrive is false.
        form.cbox_disklist.Items.Add(_drive)
        form.cbox_disklist.SelectedIndex = 0
        GetType(MainForm).GetField("NoDrive", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(form, False)
        ' Set beforehand so a successful run can be checked to leave it unchanged, and a failing
        ' one to have replaced it.
        form.TextBox1.Text = "No errors."
        ClickStartAndWait(form)
    End Sub

    ' The second case is the common infected drive: an autorun.inf file alone.
    <Theory>
    <InlineData("autorun.inf", "sysanti.exe", "cmd.exe")>
    <InlineData("autorun.inf")>
    Public Sub StartImmunizesDrive(ParamArray files As String())
        For Each name In files
            File.WriteAllText(_drive & name, "virus")
        Next
        Using form As New MainForm(), boxes As New MessageBoxCloser()
            RunStart(form)

            ' Skip(1) drops the error box that loading the form shows when its scan finds nothing,
            ' so exactly one warning box must come from the run.
            Assert.Equal({"警告"}, boxes.Captions.Skip(1))
            ' All three names must be gone as files, even in the case where only autorun.inf was
            ' written.
            For Each name In {"autorun.inf", "sysanti.exe", "cmd.exe"}
                Assert.False(File.Exists(_drive & name))
            Next
            ' Checked with the leading backslash and SysAnti casing as the run builds these paths.
            ' The name is the assertion message, so a failure shows which folder is missing.
            For Each name In {"\autorun.inf", "\SysAnti.exe", "\cmd.exe"}
                Assert.True(Directory.Exists(_drive & name), name)
                ' Zero write bits means owner, group and others all lack write access.
                Assert.Equal(0, WritePermissions(_drive & name))
            Next
            For Each label In {form.Label2, form.Label3, form.Label4, form.Label5}
                Assert.StartsWith("√ ", label.Text)
                Assert.Equal(Color.Green, label.ForeColor)
            Next
            Assert.Equal("No errors.", form.TextBox1.Text)
            Assert.True(form.btnStart.Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' Two cases run in turn on the same folder, each with a fresh form.
    ''' </summary>
    <Fact>
    Public Sub OldFilesOrFoldersThatCannotGoStopTheRun()
        ' Folders with content cannot be deleted without recursion.
        For Each name In {"autorun.inf", "sysanti.exe", "cmd.exe"}
            ' The inner folder makes each one non-empty.
            Directory.CreateDirectory(_drive & name & "/inner")
        Next
        AssertStepOneFails("无法删除磁盘中原有的autorun.inf、sysanti.exe、cmd.exe目录")

        ' Folders autorun.inf and sysanti.exe without cmd.exe are left alone.
        For Each name In {"autorun.inf", "sysanti.exe", "cmd.exe"}
            Directory.Delete(_drive & name, True)
        Next
        ' Only cmd.exe is missing now, yet step one still fails and neither folder is removed.
        Directory.CreateDirectory(_drive & "autorun.inf")
        Directory.CreateDirectory(_drive & "sysanti.exe")
        AssertStepOneFails("无法删除磁盘中原有的autorun.inf、sysanti.exe、cmd.exe目录")
        Assert.True(Directory.Exists(_drive & "autorun.inf"))
        Assert.True(Directory.Exists(_drive & "sysanti.exe"))
    End Sub

    ''' <summary>The write bits of a path's Unix mode: Mono reports no ReadOnly attribute to root.</summary>
    Private Shared Function WritePermissions(path As String) As Integer
        Dim info As New ProcessStartInfo("stat", "-c %a """ & path & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using stat = Process.Start(info)
            ' Base 8, then the write bits. For example, "555" gives 365 And 146 = 0, and "755"
            ' gives 493 And 146 = 128, which is &O200.
            Return Convert.ToInt32(stat.StandardOutput.ReadToEnd().Trim(), 8) And &O222
        End Using
    End Function

    Private Sub AssertStepOneFails(message As String)
        Using form As New MainForm(), boxes As New MessageBoxCloser()
            RunStart(form)
            Assert.Equal("X 检查原有文件", form.Label2.Text)
            Assert.Equal(Color.Red, form.Label2.ForeColor)
            Assert.StartsWith(message, form.TextBox1.Text)
            ' The worker thread sets the size, and it takes effect only once this thread pumps its
            ' messages.
            WaitUntil(Function() form.Size = New Size(415, 355))
            Assert.Equal(New Size(415, 355), form.Size)
            ' Step two stays at its gray dash, so the run ends at step one.
            Assert.Equal("- 创建文件夹", form.Label3.Text)
            Assert.True(form.btnStart.Enabled)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Errors from deleting are ignored, so cleanup never fails a test.
        Try
            Directory.Delete(_drive, True)
        Catch ex As IOException
        Catch ex As UnauthorizedAccessException
        End Try
    End Sub
End Class
