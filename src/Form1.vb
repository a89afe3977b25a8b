Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Panel1 is brought to the front and shown only when the form loads with all three settings
    ''' empty and none of the three data files present; otherwise it is hidden.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

    'vars
    Dim passing As String
    Dim Authorizedclose As String

    ''' <summary>
    ''' On load, the handler checks the three settings against the maindata, data1 and data2 files
    ''' beside the executable, then acts on the registry Path value.
    ''' </summary>
    Private Sub FormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' VB's And does not short-circuit, so every setting and file check is evaluated even after
        ' one fails.
        If My.Settings.Password = "" And My.Settings.ProtectionRate = "" And My.Settings.TypeOfProtection = "" And My.Computer.FileSystem.FileExists(Application.StartupPath + "\maindata") = False And My.Computer.FileSystem.FileExists(Application.StartupPath + "\data1") = False And My.Computer.FileSystem.FileExists(Application.StartupPath + "\data2") = False Then
            Panel1.BringToFront()
            Panel1.Visible = True
            Exit Sub
        Else
            Panel1.SendToBack()
            Panel1.Visible = False
            ' A mixed state, with some settings or files present and others missing, matches
            ' neither branch, so the form just opens with Panel1 hidden.
            If My.Settings.Password <> "" And My.Settings.ProtectionRate <> "" And My.Settings.TypeOfProtection <> "" And My.Computer.FileSystem.FileExists(Application.StartupPath + "\maindata") = True And My.Computer.FileSystem.FileExists(Application.StartupPath + "\data1") = True And My.Computer.FileSystem.FileExists(Application.StartupPath + "\data2") = True Then


                Dim password As String = My.Computer.FileSystem.ReadAllText(Application.StartupPath + "\maindata")
                Dim ProtectionRate As String = My.Computer.FileSystem.ReadAllText(Application.StartupPath + "\data1")
                Dim TypeofProtection As String = My.Computer.FileSystem.ReadAllText(Application.StartupPath + "\data2")
                ' Each file is decoded from Base64 and the decoded bytes overwrite the same file;
                ' a file whose text is not valid Base64 makes FromBase64String throw.
                Dim Data() As Byte = Convert.FromBase64String(password)
                My.Computer.FileSystem.WriteAllBytes(Application.StartupPath & "\maindata", Data, False)
                Dim Data1() As Byte = Convert.FromBase64String(ProtectionRate)
                My.Computer.FileSystem.WriteAllBytes(Application.StartupPath & "\data1", Data1, False)
                Dim Data2() As Byte = Convert.FromBase64String(TypeofProtection)
                My.Computer.FileSystem.WriteAllBytes(Application.StartupPath & "\data2", Data2, False)
                ' The files are re-read so the comparison below uses their decoded text.
                password = My.Computer.FileSystem.ReadAllText(Application.StartupPath + "\maindata")
                ProtectionRate = My.Computer.FileSystem.ReadAllText(Application.StartupPath + "\data1")
                TypeofProtection = My.Computer.FileSystem.ReadAllText(Application.StartupPath + "\data2")
                ' A missing Path value yields the "" default; a missing key yields Nothing, which
                ' VB also treats as equal to "".
                Dim patha As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\SysSec", "Path", "")
                ' data1's text is compared with the TypeOfProtection setting and data2's with
                ' ProtectionRate.
                If password = My.Settings.Password And ProtectionRate = My.Settings.TypeOfProtection And TypeofProtection = My.Settings.ProtectionRate Then
                    If patha = Application.StartupPath Then
                        Exit Sub
                    ElseIf patha <> "" Then

                        ' CopyFile with overwrite False fails if a file of that name already
                        ' exists in the target folder.
                        My.Computer.FileSystem.CopyFile(Application.ExecutablePath, patha + "\" + My.Computer.FileSystem.GetName(Application.ExecutablePath), False)
                        My.Computer.FileSystem.MoveFile(Application.StartupPath + "\maindata", patha + "\Maindata", True)
                        My.Computer.FileSystem.MoveFile(Application.StartupPath + "\data1", patha + "\data1", True)
                        My.Computer.FileSystem.MoveFile(Application.StartupPath + "\data2", patha + "\data2", True)
                        ' Both flags are set to "yes" just before Close; nothing in this handler
                        ' reads them.
                        Authorizedclose = "yes"
                        passing = "yes"
                        Me.Close()


                    Else
                        ' An empty registry path ends here, with a message and then a close.
                        MsgBox("Program cannot open because of Registry issue re-Install the program to solve it", MsgBoxStyle.Critical, "Anti-File Hacking")
                        Authorizedclose = "yes"
                        passing = "yes"
                        Me.Close()
                    End If
                End If





            End If

        End If

    End Sub
End Class
