Public Class FormLoadTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own empty folder under the temp path, and Dispose deletes it
    ''' with all its contents.
    ''' </summary>
    Private ReadOnly Target As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    ''' <summary>
    ''' The tests change the shared default settings object, so Dispose sets its three values back
    ''' to empty strings.
    ''' </summary>
    Private ReadOnly Settings As AntiFile_Hacking.My.MySettings = AntiFile_Hacking.My.MySettings.Default
    ''' <summary>
    ''' Word i of the files string in Start is written to the file Names(i), so the order of this
    ''' array matters.
    ''' </summary>
    Private ReadOnly Names() As String = {"maindata", "data1", "data2"}

    ' Lays the settings, the Base64 files and the registered folder, then shows the real Form1.
    Private Function Start(registered As String, Optional files As String = "pw type rate") As Form1
        Settings.Password = "pw" : Settings.TypeOfProtection = "type" : Settings.ProtectionRate = "rate"
        For i = 0 To 2
            ' The files string is split on single spaces, so it needs at least three words. The
            ' default "pw type rate" gives files that match the three settings one for one, while
            ' "pw rate type" swaps the last two.
            File.WriteAllText(Path.Combine(Application.StartupPath, Names(i)), Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(files.Split(" "c)(i))))
        Next
        ' Passing Nothing skips the registry write, so the form finds no registered folder value.
        If registered IsNot Nothing Then Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\SysSec", "Path", registered)
        Dim form As New Form1()
        form.Show()
        Return form
    End Function

    Private Function Read(folder As String) As String
        ' Joins the files' raw text in Names order with single spaces, so the result compares
        ' directly with the string given to Start.
        Return String.Join(" ", Names.Select(Function(name) File.ReadAllText(Path.Combine(folder, name))))
    End Function

    <Fact>
    Public Sub FirstStartShowsPanel()
        Dim form As New Form1()
        form.Show()
        Assert.True(form.Panel1.Visible)
        form.Close()
    End Sub

    <Fact>
    Public Sub InstalledFolderDecodesFilesAndStaysOpen()
        Dim form = Start(Application.StartupPath)
        ' The files were written as Base64, so getting the plain words back shows they were
        ' rewritten decoded.
        Assert.Equal("pw type rate", Read(Application.StartupPath))
        Assert.False(form.IsDisposed)
        form.Close()
    End Sub

    <Fact>
    Public Sub OtherFolderGetsProgramAndFilesAndCloses()
        Dim form = Start(Target)
        Assert.True(File.Exists(Path.Combine(Target, Path.GetFileName(Application.ExecutablePath))))
        Assert.Equal("pw type rate", Read(Target))
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub NoRegisteredFolderShowsMessageAndCloses()
        Dim title As String = Nothing
        ' The message box blocks inside Start. This Windows Forms timer ticks on the box's message
        ' loop, reads the title of the last open form and closes it, so Start can return.
        Dim timer As New Timer With {.Interval = 500}
        AddHandler timer.Tick, Sub()
                                   timer.Stop()
                                   Dim box = Application.OpenForms(Application.OpenForms.Count - 1)
                                   title = box.Text
                                   box.Close()
                               End Sub
        timer.Start()
        Assert.True(Start(Nothing).IsDisposed)
        Assert.Equal("Anti-File Hacking", title)
    End Sub

    <Fact>
    Public Sub FilesNotMatchingSettingsMoveNothing()
        Dim form = Start(Target, "pw rate type")
        Assert.Empty(Directory.GetFiles(Target))
        Assert.False(form.IsDisposed)
        form.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Settings.Password = "" : Settings.TypeOfProtection = "" : Settings.ProtectionRate = ""
        For Each name In Names
            File.Delete(Path.Combine(Application.StartupPath, name))
        Next
        Directory.Delete(Target, True)
        ' The False argument means no error is thrown when the key was never created.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKey("SOFTWARE\Microsoft\SysSec", False)
    End Sub
End Class
