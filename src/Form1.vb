' Installs PHP and Zend Optimizer from folders next to the executable. The Setup handler checks
' the chosen path, copies the php and Zend folders there, and grants everyone read-and-execute on
' both through the shared Lob_Newpath helper. It then writes a php.ini into the Windows folder
' with extensions enabled and Zend settings appended, and copies runtime DLLs into the system
' directory. A progress bar advances one step per stage, and the controls stay disabled until
' success or the catch block restores them.
Imports System.IO
Public Class Form1
    ''' <summary>
    ''' Creates the directory if needed, then replaces its access rules with a new DirectorySecurity
    ''' holding only the rules that ACLType selects: 1 grants full control and 2 grants
    ''' read-and-execute. Any other value adds no rule, yet the empty object is still applied.
    ''' </summary>
    Public Shared Sub Lob_Newpath(ByVal Str_User As String, ByVal Str_Path As String, ByVal ACLType As Integer)
        Dim dirSecurity As New System.Security.AccessControl.DirectorySecurity '要使用的类
        My.Computer.FileSystem.CreateDirectory(Str_Path)
        Select Case ACLType
            Case 1
                ' Each case adds two rules: ContainerInherit carries the right to subfolders and
                ' ObjectInherit carries it to files, so together the whole tree inherits it.
                dirSecurity.AddAccessRule(New System.Security.AccessControl.FileSystemAccessRule(Str_User, System.Security.AccessControl.FileSystemRights.FullControl, System.Security.AccessControl.InheritanceFlags.ContainerInherit, System.Security.AccessControl.PropagationFlags.None, System.Security.AccessControl.AccessControlType.Allow))
                dirSecurity.AddAccessRule(New System.Security.AccessControl.FileSystemAccessRule(Str_User, System.Security.AccessControl.FileSystemRights.FullControl, System.Security.AccessControl.InheritanceFlags.ObjectInherit, System.Security.AccessControl.PropagationFlags.None, System.Security.AccessControl.AccessControlType.Allow))
            Case 2
                dirSecurity.AddAccessRule(New System.Security.AccessControl.FileSystemAccessRule(Str_User, System.Security.AccessControl.FileSystemRights.ReadAndExecute, System.Security.AccessControl.InheritanceFlags.ContainerInherit, System.Security.AccessControl.PropagationFlags.None, System.Security.AccessControl.AccessControlType.Allow))
                dirSecurity.AddAccessRule(New System.Security.AccessControl.FileSystemAccessRule(Str_User, System.Security.AccessControl.FileSystemRights.ReadAndExecute, System.Security.AccessControl.InheritanceFlags.ObjectInherit, System.Security.AccessControl.PropagationFlags.None, System.Security.AccessControl.AccessControlType.Allow))
        End Select
        Directory.SetAccessControl(Str_Path, dirSecurity)
    End Sub
    Private Sub btn_Setup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Setup.Click
        ' Strips the system folder name to get the Windows folder, so C:\Windows\system32 becomes
        ' C:\Windows; php.ini is checked for and written there.
        Dim Str_WinPath As String = Replace(Environment.SystemDirectory, "\system32", "")
        Try
            If txt_SetupPath.Text = "" Then
                MsgBox("错误，安装路径不能为空！")
                Exit Sub
            End If
            ' An existing php.ini there is taken as a prior install, and the run stops before
            ' anything is copied.
            If File.Exists(Str_WinPath + "\php.ini") = True Then
                MsgBox("错误，系统已安装PHP，如要重新安装请先卸载干净！")
                Exit Sub
            End If
            btn_Setup.Enabled = False
            txt_SetupPath.Enabled = False
            btn_ReadFolder.Enabled = False
            Label3.Visible = True
            PB.Visible = True
            ' Fifteen matches the fifteen PB.Value += 1 steps below; adding a step without raising
            ' this makes Value pass Maximum and throw.
            PB.Maximum = 15
            Dim Dirinfo_O As New DirectoryInfo(txt_SetupPath.Text)
            If (Dirinfo_O.Exists = False) Then
                Dirinfo_O.Create()
            End If
            '------------------------------
            PB.Value += 1
            My.Computer.FileSystem.CopyDirectory(Application.StartupPath + "\php", txt_SetupPath.Text + "\php", True)
            PB.Value += 1
            My.Computer.FileSystem.CopyDirectory(Application.StartupPath + "\Zend", txt_SetupPath.Text + "\Zend", True)
            PB.Value += 1
            ' The template must be copied before the read below, because the edits are made to
            ' this copy, not to the source.
            File.Copy(Application.StartupPath + "\php\php.ini-dist", Str_WinPath + "\php.ini", True)
            '----------------------------
            PB.Value += 1
            Lob_Newpath("everyone", txt_SetupPath.Text + "\php", 2)
            PB.Value += 1
            Lob_Newpath("everyone", txt_SetupPath.Text + "\zend", 2)
            PB.Value += 1
            Dim Str_text As String = File.ReadAllText(Str_WinPath + "\php.ini")
            PB.Value += 1
            ' Every "./" in the text becomes the extension folder, so setup path D:\Web gives
            ' D:\Web\php\ext.
            Str_text = Replace(Str_text, "./", txt_SetupPath.Text + "\php\ext")
            ' Removing the leading semicolon uncomments each listed extension line; a line missing
            ' from the template is simply left unchanged.
            Str_text = Replace(Str_text, ";extension=php_curl.dll", "extension=php_curl.dll")
            Str_text = Replace(Str_text, ";extension=php_gd2.dll", "extension=php_gd2.dll")
            Str_text = Replace(Str_text, ";extension=php_mbstring.dll", "extension=php_mbstring.dll")
            Str_text = Replace(Str_text, ";extension=php_mcrypt.dll", "extension=php_mcrypt.dll")
            Str_text = Replace(Str_text, ";extension=php_mysql.dll", "extension=php_mysql.dll")
            ' Appends a Zend section whose two quoted paths point into the copied Zend folder
            ' under the setup path.
            Str_text += vbNewLine + "[Zend]"
            Str_text += vbNewLine + "zend_extension_manager.optimizer_ts=""" + txt_SetupPath.Text + "\Zend\ZendOptimizer-3.3.0\lib\Optimizer-3.3.0"""
            Str_text += vbNewLine + "zend_extension_ts=""" + txt_SetupPath.Text + "\Zend\ZendOptimizer-3.3.0\lib\ZendExtensionManager.dll""" + vbNewLine
            PB.Value += 1
            File.WriteAllText(Str_WinPath + "\php.ini", Str_text)
            '---------------------------- 
            PB.Value += 1
            ' These DLLs come from the php folder beside the executable, not from the installed
            ' copy, and they overwrite any file of the same name in the system directory.
            File.Copy(Application.StartupPath + "\php\php5ts.dll", Environment.SystemDirectory + "\php5ts.dll", True)
            PB.Value += 1
            File.Copy(Application.StartupPath + "\php\libeay32.dll", Environment.SystemDirectory + "\libeay32.dll", True)
            PB.Value += 1
            File.Copy(Application.StartupPath + "\php\libmcrypt.dll", Environment.SystemDirectory + "\libmcrypt.dll", True)
            PB.Value += 1
            File.Copy(Application.StartupPath + "\php\libmysql.dll", Environment.SystemDirectory + "\libmysql.dll", True)
            PB.Value += 1
            File.Copy(Application.StartupPath + "\php\ext\php_curl.dll", Environment.SystemDirectory + "\php_curl.dll", True)
            PB.Value += 1
            File.Copy(Application.StartupPath + "\php\ext\php_gd2.dll", Environment.SystemDirectory + "\php_gd2.dll", True)
            PB.Value += 1
            ' Controls are restored here only after every step succeeds; on failure the catch
            ' block does the same reset.
            MsgBox("恭喜！安装完成！")
            btn_Setup.Enabled = True
            txt_SetupPath.Enabled = True
            btn_ReadFolder.Enabled = True
            Label3.Visible = False
            PB.Visible = False
            PB.Value = 0
        Catch ex As Exception
            ' ex.Message shows which step failed; folders and DLLs copied before the failure are
            ' left in place.
            MsgBox("系统错误！请确认磁盘路径是否存在！" + vbNewLine + ex.Message)
            btn_Setup.Enabled = True
            txt_SetupPath.Enabled = True
            btn_ReadFolder.Enabled = True
            Label3.Visible = False
            PB.Visible = False
            PB.Value = 0
            ' An earlier php.ini stops the install above, so one here was copied by this run. It
            ' goes, and a retry isn't refused.
            File.Delete(Str_WinPath + "\php.ini")
        End Try
       
    End Sub

    Private Sub btn_ReadFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ReadFolder.Click
        Dim Fb As New System.Windows.Forms.FolderBrowserDialog()
        If Fb.ShowDialog() = DialogResult.OK Then
            ' Only fills the path box; nothing is checked until Setup is clicked.
            txt_SetupPath.Text = Fb.SelectedPath
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Opens the link through the shell, which hands it to the default browser.
        Process.Start("http://soft.sample.example")
    End Sub
End Class
