Imports Autorun_Killer

''' <summary>
''' These run where the scan lists no drive, so each form starts with the no-drive error.
''' </summary>
Public Class MainFormTests

    ''' <summary>
    ''' The no-drive state shows after the scan: an error box, an empty disabled list, the message,
    ''' and the form grown to 415 by 355.
    ''' </summary>
    Private Shared Sub AssertNoDriveFound(form As MainForm, boxes As MessageBoxCloser)
        Assert.Contains("Error:", boxes.Captions)
        Assert.Equal(0, form.cbox_disklist.Items.Count)
        Assert.False(form.cbox_disklist.Enabled)
        Assert.Equal("无可用驱动器。", form.TextBox1.Text)
        WaitUntil(Function() form.Size = New Size(415, 355))
        Assert.Equal(New Size(415, 355), form.Size)
        Assert.True(form.btnRefresh.Enabled)
    End Sub

    <Fact>
    Public Sub LoadScansDrivesAndReportsNoneOnLinux()
        Using form As New MainForm(), boxes As New MessageBoxCloser()
            ' Showing the form raises Load, which runs the scan.
            form.Show()
            AssertNoDriveFound(form, boxes)
        End Using
    End Sub

    <Fact>
    Public Sub RefreshResetsStepsAndRescans()
        Using form As New MainForm(), boxes As New MessageBoxCloser()
            form.Show()
            ' Non-default states, so the reset by Refresh is visible.
            form.Label2.Text = "√ 检查原有文件"
            form.Label2.ForeColor = Color.Green
            form.Label5.Text = "X 属性处理"
            form.TextBox1.Text = ""
            ' Subscribed before the click so the worker's disable and re-enable are both caught.
            Dim changes = EnabledChanges(form.btnRefresh)

            GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                Invoke(form.btnRefresh, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})

            For Each label In {form.Label2, form.Label3, form.Label4, form.Label5}
                Assert.Equal(Color.Gray, label.ForeColor)
                Assert.StartsWith("- ", label.Text)
            Next
            Assert.Equal("- 检查原有文件", form.Label2.Text)
            ' Checked before any messages are pumped, so these values come from the click handler
            ' itself. The rescan then grows the form to 355 again.
            Assert.Equal(New Size(415, 204), form.Size)
            Assert.True(WaitUntil(Function() changes.Count >= 2))
            AssertNoDriveFound(form, boxes)
        End Using
    End Sub

    <Fact>
    Public Sub StartWithNoDriveShowsError()
        Using form As New MainForm(), boxes As New MessageBoxCloser()
            form.Show()
            ' True fails at once, and False fails on the empty list. Both must give the same
            ' message.
            For Each noDrive In {True, False}
                ' False: as when a rescan has just emptied the list that an earlier scan had filled.
                GetType(MainForm).GetField("NoDrive", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(form, noDrive)
                form.TextBox1.Text = "No errors."

                ClickStartAndWait(form)

                Assert.Equal("无可用驱动器。", form.TextBox1.Text)
                Assert.True(form.btnStart.Enabled)
            Next
            ' One box from Load plus one for each of the two clicks.
            Assert.Equal(3, boxes.Captions.Count(Function(c) c = "Error:"))
        End Using
    End Sub

    <Fact>
    Public Sub F1ShowsAbout()
        Using form As New MainForm(), boxes As New MessageBoxCloser()
            form.Show()
            ' The protected OnKeyDown raises KeyDown on the form with F1.
            GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                Invoke(form, {New KeyEventArgs(Keys.F1)})
            Assert.Contains("About", boxes.Captions)
        End Using
    End Sub

End Class
