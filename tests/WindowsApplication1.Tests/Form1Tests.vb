Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports WindowsApplication1
Imports Xunit

' Drives the real Form1 under Mono in Xvfb. A modal window (message box, folder dialog) is answered
' by a timer that ticks inside its loop; Environment.SystemDirectory is "" there, so the Windows
' folder's php.ini is /php.ini.
Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly IniPath As String = Replace(Environment.SystemDirectory, "\system32", "") + "\php.ini"
    Private ReadOnly Work As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly Form As New Form1()
    Private IniWhenAsked As String ' the Windows folder's php.ini while the last message box showed

    Public Sub New()
        Directory.CreateDirectory(Work)
        Form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Dispose()
        Directory.Delete(Work, True)
    End Sub

    Private Function Ctl(name As String) As Control
        Return Form.Controls(name)
    End Function

    ' Runs act while a timer hands the first window that opens beside the test's form to answer.
    Private Sub Answering(act As Action, answer As Action(Of Form))
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If f IsNot Form Then
                                           t.Stop()
                                           answer(f)
                                           Exit For
                                       End If
                                   Next
                               End Sub
            t.Start()
            act()
        End Using
    End Sub

    ' Clicks the install button and returns the text of the message box it shows.
    Private Function Install(setupPath As String) As String
        Dim text As String = Nothing
        Ctl("txt_SetupPath").Text = setupPath
        Answering(AddressOf DirectCast(Ctl("btn_Setup"), Button).PerformClick,
                  Sub(box)
                      text = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                      IniWhenAsked = If(File.Exists(IniPath), File.ReadAllText(IniPath), Nothing)
                      box.Close()
                  End Sub)
        Return text
    End Function

    Private Sub AssertReady()
        Assert.True(Ctl("btn_Setup").Enabled AndAlso Ctl("txt_SetupPath").Enabled AndAlso Ctl("btn_ReadFolder").Enabled)
        Assert.False(Ctl("PB").Visible OrElse Ctl("Label3").Visible)
    End Sub

    <Fact>
    Public Sub Start_OpensForm1()
        Dim opened As Form = Nothing
        Answering(Sub() GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, {New String() {}}),
                  Sub(f)
                      opened = f
                      f.Close()
                  End Sub)
        Assert.IsType(Of Form1)(opened)
    End Sub

    <Fact>
    Public Sub Install_CopiesBundleAndPhpIni()
        Dim target As String = Path.Combine(Work, "phpzend")
        Try
            ' Under Mono the permissions step fails, so the install ends in its error message.
            Dim failed As String = Install(target)
            Assert.True(File.Exists(Path.Combine(target, "php", "ext", "php_gd2.dll")))
            Assert.True(File.Exists(Path.Combine(target, "Zend", "ZendOptimizer-3.3.0", "lib", "ZendExtensionManager.dll")))
            Assert.Equal(File.ReadAllText(Path.Combine(Application.StartupPath, "php", "php.ini-dist")), IniWhenAsked)
            AssertReady()
            ' The failed run leaves no php.ini behind, so a retry runs again instead of being refused.
            Assert.False(File.Exists(IniPath))
            Assert.Equal(failed, Install(target))
        Finally
            File.Delete(IniPath)
        End Try
    End Sub

    <Fact>
    Public Sub Install_RefusesEmptyPathAndEarlierInstall()
        Assert.Equal("错误，安装路径不能为空！", Install(""))
        Assert.False(File.Exists(IniPath))
        Dim target As String = Path.Combine(Work, "phpzend")
        File.WriteAllText(IniPath, "")
        Try
            Assert.Equal("错误，系统已安装PHP，如要重新安装请先卸载干净！", Install(target))
            Assert.False(Directory.Exists(target))
        Finally
            File.Delete(IniPath)
        End Try
        AssertReady()
    End Sub

    <Fact>
    Public Sub Install_ReportsCopyItCannotMake()
        File.WriteAllText(Path.Combine(Work, "php"), "") ' a file where the bundle's php folder goes
        Dim text As String = Install(Work)
        Assert.StartsWith("系统错误！请确认磁盘路径是否存在！" + vbNewLine, text)
        Assert.Contains(Work, text) ' the cause, naming the path, is shown and not dropped
        Assert.False(File.Exists(IniPath))
        AssertReady()
        Assert.Equal(0, DirectCast(Ctl("PB"), ProgressBar).Value)
    End Sub

    <Fact>
    Public Sub Browse_FillsPathOnlyWhenAccepted()
        Dim browse As Action = AddressOf DirectCast(Ctl("btn_ReadFolder"), Button).PerformClick
        Answering(browse, Sub(dialog) dialog.CancelButton.PerformClick())
        Assert.Equal("d:\phpzend", Ctl("txt_SetupPath").Text)
        Answering(browse, Sub(dialog)
                              Dim tree As TreeView = dialog.Controls.OfType(Of TreeView)().Single()
                              tree.SelectedNode = tree.Nodes(0).Nodes(0) ' Desktop\Personal
                              dialog.AcceptButton.PerformClick()
                          End Sub)
        Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.Personal), Ctl("txt_SetupPath").Text)
    End Sub

    <Fact>
    Public Sub WebsiteLink_StartsTheSite()
        ' Under Mono, Process.Start refuses a URL (Win32Exception), so the click is seen by that.
        Dim link As LinkLabel = DirectCast(Ctl("LinkLabel1"), LinkLabel)
        Dim e As Exception = Record.Exception(Sub() GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))}))
        Assert.IsType(Of Win32Exception)(e.InnerException)
        Assert.Contains("Process.Start", e.InnerException.StackTrace)
    End Sub

    <Fact>
    Public Sub LobNewpath_CreatesFolder()
        Dim target As String = Path.Combine(Work, "a", "b")
        Record.Exception(Sub() Form1.Lob_Newpath("everyone", target, 1)) ' NTFS permissions throw under Mono
        Assert.True(Directory.Exists(target))
    End Sub
End Class
