Imports System.IO

''' <summary>
''' FTP upload while polling, against the FTP server that .ci/run starts on this machine (vsftpd on
''' 127.0.0.1, user ftptest, whose folders are under /home/ftptest).
''' </summary>
<Collection("Program")>
Public Class FtpTests
    Private Const Home As String = "/home/ftptest/"

    ''' <summary>Polls with the FTP settings given and waits until done holds; settings are restored after.</summary>
    Private Shared Function Poll(ByVal login As String, ByVal done As Func(Of Boolean)) As Boolean
        Dim sett = ProjSett, sett11 = ProjSett11, dir = Polling.TempDir()
        Try
            ProjSett11.FTPActive = True
            ProjSett11.FTPServerAddres = "127.0.0.1"
            ProjSett11.FTPLogin = login
            ProjSett11.FTPPassword = "ftptest"
            ProjSett11.FTPtoPutResults = True
            ProjSett11.FTPResultFolder = "Res" & Path.GetFileName(dir)
            ProjSett11.FTPResultInterval = 0
            ProjSett11.FTPtoSincLog = True
            ProjSett11.FTPLogFolder = "Log" & Path.GetFileName(dir)
            ProjSett11.FTPLogInterval = 0
            ' The data log writes no line within this interval, so the log to send stays the one given here.
            ProjSett11.LogActive = True
            ProjSett11.LogInterval = 100000
            FTPmod.ftpLastLogFile = dir & "/data.log"
            File.WriteAllText(FTPmod.ftpLastLogFile, "log;X0(x_t)" & vbCrLf & "1;2" & vbCrLf)
            Polling.Start(dir)
            Return UI.WaitFor(done, 20)
        Finally
            UI.Run(Sub()
                       Forms.mdiMain.tsbStop.PerformClick()
                       CanRead = False
                   End Sub)
            ' The polling thread ends its cycle (CanRead) before it ends; a start before that would run a second one.
            UI.WaitFor(Function() CanRead, 3)
            UI.WaitFor(Function() Not ftpResultSwich And Not ftpLogSwich, 20)
            Threading.Thread.Sleep(500)
            ProjSett = sett
            ProjSett11 = sett11
        End Try
    End Function

    <Fact>
    Public Sub PollingUploadsTheResultsAndTheZippedLogIntoNewFolders()
        Dim res = "", log = "", shown As New List(Of String)
        Assert.True(Poll("ftptest", Function()
                                        res = Home & ProjSett11.FTPResultFolder & "/results.txt"
                                        log = Home & ProjSett11.FTPLogFolder & "/data.zip"
                                        shown.Add(Forms.mdiMain.lblFTPResultCommand.Text)
                                        Return File.Exists(res) And File.Exists(log)
                                    End Function))
        Assert.Contains(shown, Function(s) s Like "2## *")
        Assert.StartsWith("PK", File.ReadAllText(log))
        Assert.Contains("data.log", File.ReadAllText(log))
        Directory.Delete(Path.GetDirectoryName(res), True)
        Directory.Delete(Path.GetDirectoryName(log), True)
    End Sub

    <Fact>
    Public Sub AFailedLoginGoesToTheAlerts()
        Assert.True(Poll("nobody", Function() Forms.frmAlerts.lsvAlerts.Items.Cast(Of ListViewItem)().Any(
                              Function(i) i.SubItems(1).Text.StartsWith("(FTP) Не удалось выполнить Login"))))
    End Sub
End Class
