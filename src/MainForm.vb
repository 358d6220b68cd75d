' Turns each ready removable drive into a protected target: it lists such drives in a combo box
' and then, for the chosen drive, replaces any autorun.inf, sysanti.exe and cmd.exe entries in its
' root with folders of those names that are hard to delete. GetDriveList fills the combo and sets
' NoDrive, and Immunize reads both. Both run on worker threads started by the Refresh and Start
' buttons, and they update the form's controls directly. Immunize moves through four steps in
' order. Each step's label turns from gray to blue and then to green or red, and any failure shows
' the larger, error-showing form and stops the run.
Imports System.Threading
Imports System.IO

Public Class MainForm

    ''' <summary>
    ''' Set only by GetDriveList. Immunize refuses to run while it is True.
    ''' </summary>
    Dim NoDrive As Boolean

#Region " 初始化 "

    ''' <summary>
    ''' The first scan runs on the UI thread, so the combo is already filled when the form appears.
    ''' Only later rescans use a worker thread.
    ''' </summary>
    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GetDriveList()
        ' GetDriveList (via the refresh thread) and Immunize set control properties from worker
        ' threads. This setting lets those calls run instead of throwing.
        CheckForIllegalCrossThreadCalls = False
        Try
            ' A missing or unreadable icon resource is ignored, so the form still loads.
            Me.Icon = My.Resources.Icon_Title
        Catch ex As Exception

        End Try
        ' With KeyPreview on, the form receives F1 in MainForm_KeyDown even when a child control
        ' has focus.
        Me.KeyPreview = True
    End Sub
#End Region

#Region " 界面效果 "
    ''' <summary>
    ''' The four mouse handlers swap the button image for hover, press and normal. MouseUp and
    ''' MouseLeave both restore the normal image.
    ''' </summary>
    Private Sub btnRefresh_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.MouseEnter
        btnRefresh.Image = My.Resources.refresh_enter
    End Sub

    ''' <summary>
    ''' Resets the four step labels to their gray pending text and hides the error area, then
    ''' rescans on a new thread so the window stays responsive. GetDriveList disables this button
    ''' until the scan ends.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnRefresh.Click
        Label2.ForeColor = Color.Gray
        Label2.Text = "- 检查原有文件"
        Label3.ForeColor = Color.Gray
        Label3.Text = "- 创建文件夹"
        Label4.ForeColor = Color.Gray
        Label4.Text = "- 防删除处理"
        Label5.ForeColor = Color.Gray
        Label5.Text = "- 属性处理"
        hiddenerrors()

        Dim t As New Thread(AddressOf GetDriveList)
        t.Start()
    End Sub

    Private Sub btnRefresh_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnRefresh.MouseUp
        btnRefresh.Image = My.Resources.refresh
    End Sub

    Private Sub btnRefresh_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnRefresh.MouseDown
        btnRefresh.Image = My.Resources.refresh_click
    End Sub

    Private Sub btnRefresh_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.MouseLeave
        btnRefresh.Image = My.Resources.refresh
    End Sub
#End Region

#Region " 刷新可用驱动器列表 "
    ''' <summary>
    ''' Probes every letter from A: to Z: and keeps those that are removable and ready. Each is
    ''' stored with a trailing backslash, such as "E:\", and Immunize builds its paths from that
    ''' form.
    ''' </summary>
    Private Sub GetDriveList()
        cbox_disklist.Enabled = False
        btnRefresh.Enabled = False
        cbox_disklist.Items.Clear()
        Dim letters = {"A:", "B:", "C:", "D:", "E:", "F:", "G:", "H:", "I:", "J:", "K:", "L:", "M:", "N:", "O:", "P:", "Q:", "R:", "S:", "T:", "U:", "V:", "W:", "X:", "Y:", "Z:"}

        ' One Try wraps the whole loop, so an exception on one letter also ends the scan for every
        ' later letter.
        Try
            For i As Integer = 0 To 25
                ' And, unlike AndAlso, evaluates both sides, so IsReady is queried even on drives
                ' that are not removable.
                If My.Computer.FileSystem.GetDriveInfo(letters(i)).DriveType = IO.DriveType.Removable And My.Computer.FileSystem.GetDriveInfo(letters(i)).IsReady = True Then
                    cbox_disklist.Items.Add(letters(i) & "\")
                End If
            Next
        Catch ex As Exception

        End Try

        Try
            ' An empty list makes this assignment throw ArgumentOutOfRangeException, and that is
            ' how the no-drive case is detected. The combo then stays disabled.
            cbox_disklist.SelectedIndex = 0
            cbox_disklist.Enabled = True
            NoDrive = False
        Catch ex As Exception
            MessageBox.Show("No removable driver ready to use.", "Error:", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TextBox1.Text = "无可用驱动器。"
            showerrors()
            NoDrive = True
        End Try

        ' The button is re-enabled on both the found and the not-found path.
        btnRefresh.Enabled = True
    End Sub

    ''' <summary>
    ''' Immunize disables btnStart itself as its first step. The button stays enabled only until the
    ''' new thread reaches that line.
    ''' </summary>
    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        Dim t As New Thread(AddressOf Immunize)
        t.Start()
    End Sub

#End Region

#Region " 错误显示处理 "

    ''' <summary>
    ''' 355 is the taller height, which shows the TextBox1 error area. hiddenerrors returns the form
    ''' to 204. The width stays at 415.
    ''' </summary>
    Private Sub showerrors()
        Me.Size = New Size(415, 355)
    End Sub

    Private Sub hiddenerrors()
        Me.Size = New Size(415, 204)
    End Sub

#End Region

#Region " 杀毒处理 "

    ''' <summary>
    ''' Every exit path sets btnStart.Enabled back to True, including the final line, so a run can
    ''' always be started again.
    ''' </summary>
    Private Sub Immunize()
        '使按钮不可用，防止重复执行
        btnStart.Enabled = False

        '设置文本
        Label2.ForeColor = Color.Gray
        Label2.Text = "- 检查原有文件"
        Label3.ForeColor = Color.Gray
        Label3.Text = "- 创建文件夹"
        Label4.ForeColor = Color.Gray
        Label4.Text = "- 防删除处理"
        Label5.ForeColor = Color.Gray
        Label5.Text = "- 属性处理"
        hiddenerrors()
        ' NoDrive reflects the most recent scan and not the drive's current state.
        If NoDrive Then
            MessageBox.Show("No removable driver ready to use.", "Error:", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TextBox1.Text = "无可用驱动器。"
            showerrors()
            btnStart.Enabled = True
            Exit Sub
        End If

        '开始部分 ：获取盘符
        Dim drive As String = Nothing
        Try
            drive = cbox_disklist.SelectedItem.ToString()

            '如果驱动器格式不是NTFS，则警告用户
            If My.Computer.FileSystem.GetDriveInfo(drive).DriveFormat <> "NTFS" Then
                MessageBox.Show("请注意：" + vbCrLf + "您的驱动器文件系统不是NTFS，这将使其他软件可能有删除、更改免疫文件夹的权限！", "警告", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            ' Nothing is selected while a rescan refills the list, and a drive that was removed or
            ' is not ready cannot tell its format.
            MessageBox.Show("No removable driver ready to use.", "Error:", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TextBox1.Text = "无可用驱动器。"
            showerrors()
            btnStart.Enabled = True
            Exit Sub
        End Try

        '检查原有文件
        Label2.Text = "→ 检查原有文件"
        Label2.ForeColor = Color.Blue

        ' drive is the combo item, such as "E:\", so drive & "autorun.inf" gives "E:\autorun.inf".
        ' The three files are deleted when any of them exists: File.Delete passes over a missing one.
        If File.Exists(drive & "autorun.inf") Or File.Exists(drive & "sysanti.exe") Or File.Exists(drive & "cmd.exe") Then
            Try
                File.Delete(drive & "autorun.inf")
                File.Delete(drive & "sysanti.exe")
                File.Delete(drive & "cmd.exe")
            Catch ex As Exception
                Label2.Text = "X 检查原有文件"
                Label2.ForeColor = Color.Red
                TextBox1.Text = "无法删除磁盘中原有的autorun.inf、sysanti.exe、cmd.exe文件！可能系统已经被感染或已被其他程序处理过、或磁盘无法读取！。"
                showerrors()
                btnStart.Enabled = True
                Exit Sub
            End Try
        End If
        ' Reached with both names still present as files only when something made them again after
        ' the delete above. The run stops here because CreateDirectory fails when a file of the
        ' same name exists.
        If File.Exists(drive & "autorun.inf") And File.Exists(drive & "sysanti.exe") Then
            Label2.Text = "X 检查原有文件"
            Label2.ForeColor = Color.Red
            TextBox1.Text = "无法删除磁盘中原有的autorun.inf、sysanti.exe、cmd.exe文件，可能已经被其他程序处理过或被重建、磁盘无法读取。"
            showerrors()
            btnStart.Enabled = True
            Exit Sub
        End If

        ' The folders are deleted only when all three exist. Directory.Delete without recursion
        ' throws on a folder that still has contents, such as the undel... and nul subfolders made
        ' by an earlier run, and that lands in the Catch.
        If Directory.Exists(drive & "autorun.inf") And Directory.Exists(drive & "sysanti.exe") And Directory.Exists(drive & "cmd.exe") Then
            Try
                Directory.Delete(drive & "autorun.inf")
                Directory.Delete(drive & "sysanti.exe")
                Directory.Delete(drive & "cmd.exe")
            Catch ex As Exception
                Label2.Text = "X 检查原有文件"
                Label2.ForeColor = Color.Red
                TextBox1.Text = "无法删除磁盘中原有的autorun.inf、sysanti.exe、cmd.exe目录，可能系统已经被感染已或被其他程序处理过、磁盘无法读取。"
                showerrors()
                btnStart.Enabled = True
                Exit Sub
            End Try
        End If
        ' Two of these folders still existing after the step above means the earlier delete did
        ' not happen or did not finish. CreateDirectory would then succeed on them unchanged, but
        ' this run stops instead.
        If Directory.Exists(drive & "autorun.inf") And Directory.Exists(drive & "sysanti.exe") Then
            Label2.Text = "X 检查原有文件"
            Label2.ForeColor = Color.Red
            TextBox1.Text = "无法删除磁盘中原有的autorun.inf、sysanti.exe、cmd.exe目录，可能已经被其他程序处理过或被重建、磁盘无法读取。"
            showerrors()
            btnStart.Enabled = True
            Exit Sub
        End If
        Label2.Text = "√ 检查原有文件"
        Label2.ForeColor = Color.Green

        '创建文件夹
        Label3.Text = "→ 创建文件夹"
        Label3.ForeColor = Color.Blue
        Try
            ' For drive "E:\", the path is "E:\\autorun.inf", and Windows path handling collapses
            ' the doubled separator. CreateDirectory does nothing for a folder that already
            ' exists. Lookups ignore case, so SysAnti.exe matches the sysanti.exe checked above.
            Directory.CreateDirectory(drive & "\autorun.inf")
            Directory.CreateDirectory(drive & "\SysAnti.exe")
            Directory.CreateDirectory(drive & "\cmd.exe")
        Catch ex As Exception
            Label3.Text = "X 创建文件夹"
            Label3.ForeColor = Color.Red
            TextBox1.Text = "无法创建磁盘autorun.inf、sysanti.exe、cmd.exe目录，可能系统已经被感染或磁盘无法写入。"
            showerrors()
            btnStart.Enabled = True
            Exit Sub
        End Try
        Label3.Text = "√ 创建文件夹"
        Label3.ForeColor = Color.Green

        '防删除处理
        Label4.Text = "→ 防删除处理"
        Label4.ForeColor = Color.Blue
        Try
            Dim p1 As New Process()
            ' Win32 path handling strips trailing dots and treats nul as a device name, so
            ' ordinary tools cannot open or delete these subfolders, and a folder that still holds
            ' them cannot be removed. Each md is waited for, so the subfolders exist before cacls
            ' below takes all rights away; cacls is not waited for. The Catch only sees launch
            ' failures, not md or cacls errors.
            p1.StartInfo.Arguments = " /c md " & drive & "\autorun.inf\undel...\ "
            p1.StartInfo.FileName = "cmd.exe"
            p1.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p1.Start()
            p1.WaitForExit()

            Dim p2 As New Process()
            p2.StartInfo.Arguments = " /c md " & drive & "\autorun.inf\nul\ "
            p2.StartInfo.FileName = "cmd.exe"
            p2.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p2.Start()
            p2.WaitForExit()

            Dim p3 As New Process()
            p3.StartInfo.Arguments = " /c md " & drive & "\SysAnti.exe\undel...\ "
            p3.StartInfo.FileName = "cmd.exe"
            p3.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p3.Start()
            p3.WaitForExit()

            Dim p4 As New Process()
            p4.StartInfo.Arguments = " /c md " & drive & "\SysAnti.exe\nul\ "
            p4.StartInfo.FileName = "cmd.exe"
            p4.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p4.Start()
            p4.WaitForExit()

            Dim p5 As New Process()
            p5.StartInfo.Arguments = " /c md " & drive & "\cmd.exe\undel...\ "
            p5.StartInfo.FileName = "cmd.exe"
            p5.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p5.Start()
            p5.WaitForExit()

            Dim p6 As New Process()
            p6.StartInfo.Arguments = " /c md " & drive & "\cmd.exe\nul\ "
            p6.StartInfo.FileName = "cmd.exe"
            p6.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p6.Start()
            p6.WaitForExit()

            Dim p7 As New Process()
            ' cacls /P replaces the folder's access list with a single entry denying Everyone all
            ' access. The piped y answers cacls' confirmation prompt. This only takes hold on file
            ' systems with access lists, which is why a non-NTFS drive gets the earlier warning.
            p7.StartInfo.Arguments = " /c echo y|cacls " & drive & "SysAnti.exe " & " /P Everyone:N "
            p7.StartInfo.FileName = "cmd.exe"
            p7.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p7.Start()

            Dim p8 As New Process()
            p8.StartInfo.Arguments = " /c echo y|cacls " & drive & "autorun.inf " & " /P Everyone:N "
            p8.StartInfo.FileName = "cmd.exe"
            p8.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p8.Start()

            Dim p9 As New Process()
            p9.StartInfo.Arguments = " /c echo y|cacls " & drive & "cmd.exe " & " /P Everyone:N "
            p9.StartInfo.FileName = "cmd.exe"
            p9.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p9.Start()

        Catch ex As Exception
            ' Shows the full exception text, including its stack trace, before the step is marked
            ' as failed.
            MsgBox(ex.ToString)
            Label4.Text = "X 防删除处理"
            Label4.ForeColor = Color.Red
            TextBox1.Text = "防删除处理失败！可能文件系统或操作系统存在问题！"
            showerrors()
            btnStart.Enabled = True
            Exit Sub
        End Try
        Label4.Text = "√ 防删除处理"
        Label4.ForeColor = Color.Green

        '属性部分
        Try
            '文件属性
            File.SetAttributes(drive & "\autorun.inf", FileAttributes.ReadOnly)
            File.SetAttributes(drive & "\autorun.inf", File.GetAttributes(drive & "\autorun.inf") Or FileAttributes.System)
            File.SetAttributes(drive & "\autorun.inf", File.GetAttributes(drive & "\autorun.inf") Or FileAttributes.Hidden)
            File.SetAttributes(drive & "\SysAnti.exe", FileAttributes.ReadOnly)
            File.SetAttributes(drive & "\SysAnti.exe", File.GetAttributes(drive & "\SysAnti.exe") Or FileAttributes.System)
            File.SetAttributes(drive & "\SysAnti.exe", File.GetAttributes(drive & "\SysAnti.exe") Or FileAttributes.Hidden)
            File.SetAttributes(drive & "\cmd.exe", FileAttributes.ReadOnly)
            File.SetAttributes(drive & "\cmd.exe", File.GetAttributes(drive & "\cmd.exe") Or FileAttributes.System)
            File.SetAttributes(drive & "\cmd.exe", File.GetAttributes(drive & "\cmd.exe") Or FileAttributes.Hidden)
        Catch ex As Exception
            Label5.Text = "X 属性处理"
            Label5.ForeColor = Color.Red
            TextBox1.Text = "无法设置autorun.inf、sysanti.exe目录属性，可能系统已经被感染或磁盘无法写入。"
            showerrors()
            btnStart.Enabled = True
            Exit Sub
        End Try
        Label5.Text = "√ 属性处理"
        Label5.ForeColor = Color.Green

        btnStart.Enabled = True
    End Sub

#End Region

#Region " 按键处理 "
    ''' <summary>
    ''' Only F1 is handled. It shows an about box whose version comes from the assembly info at run
    ''' time.
    ''' </summary>
    Private Sub MainForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F1 Then
            MessageBox.Show("Autorun Killer © " + vbCrLf + vbCrLf + _
                            vbCrLf + _
                            "2010 - 2013 , Alnelin Software (Alnelin)." + vbCrLf + vbCrLf + _
                            "Software Version : " & My.Application.Info.Version.ToString & _
                            vbCrLf + vbCrLf + "Last Update Time : 2013/05/12" + vbCrLf + vbCrLf + vbCrLf + _
                            "Just need a chance  , to Butterfly Murders ", "About", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
#End Region

End Class
