Imports System.Net
Imports System.IO
Imports System.ComponentModel

Public Class fmUpdateStatus

    'Collection of key value string pairs containing the filename and assocaited byte size
    Dim fileList As New Hashtable

    'Procedures to display bytes as Bytes, MB, or KB

    Public Function SetBytes(ByVal Bytes As Double) As String
        'If there are more than or = 1024 * 1024 * 1024 bytes, returns a value in GB
        If Bytes >= 1073741824 Then
            SetBytes = Format(Bytes / 1024 / 1024 / 1024, "#0.00") + " GB"
        ElseIf Bytes >= 1048576 Then
            'If there are more than or = 1024 * 1024 bytes, returns a value in MB
            SetBytes = Format(Bytes / 1024 / 1024, "#0.00") + " MB"
        ElseIf Bytes >= 1024 Then
            'If there are more than or = 1024 bytes, returns a value in KB
            SetBytes = Format(Bytes / 1024, "#0.00") + " KB"
        ElseIf Bytes < 1024 Then
            'If there are < 1024 bytes, returns a value in Bytes
            SetBytes = Fix(Bytes) & " Bytes"
        End If
    End Function

    Private Sub fmUpdateStatus_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim isRunning As Boolean
        Dim procs As Process() = Process.GetProcessesByName("TSOrionV5")
        For Each proc As Process In procs
            isRunning = True
        Next
        If Not isRunning Then
            Shell(Application.StartupPath + "\TSOrionV5.exe", AppWinStyle.NormalFocus, False)
        End If
    End Sub

    Private Sub fmUpdateStatus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        fileList.Clear()
        BackgroundWorker1.RunWorkerAsync()
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        'Connects to the update server

        BackgroundWorker1.ReportProgress(0, "Connecting to IxlaBex update server")

        Dim wbClient As New WebClient

        Dim dataStream As Stream = wbClient.OpenRead(My.Settings.updateServer + "AVLS2006R.xml")


        'Opens the update XML file 
        Dim xmlReader As Xml.XmlTextReader = New Xml.XmlTextReader(dataStream)
        xmlReader.XmlResolver = Nothing

        BackgroundWorker1.ReportProgress(0, "Version information retrieved.")

        Dim folderName As String = ""
        Dim xmlFile As IO.FileInfo
        Dim beginTagging As Boolean = False
        Dim mbSize As Double = 0
        Dim hMapCount As Short = 0
        Dim reportCount As Short = 0


        Console.WriteLine("*".PadRight(20, "*"))

        Dim proc As Process
        Dim procs As Process()
        Dim isAVLSRunning As Boolean

        'Loop through the XML file reading in all file and path information.
        While xmlReader.Read()
            If beginTagging Then
                If xmlReader.Name = "folder" Then
                    folderName = xmlReader.GetAttribute("name")
                Else
                    If xmlReader.Name = "AppRoot" Then
                        Continue While
                    Else
                        'Is there a more recent version of this file on the update server?
                        If xmlReader.Name.Length > 0 Then
                            xmlFile = New IO.FileInfo(Application.StartupPath + "\" + folderName + "\" + xmlReader.GetAttribute("name"))
                            'If the file exists, check the last write time.
                            If Not xmlFile.Exists OrElse DateDiff(DateInterval.Minute, xmlFile.LastWriteTimeUtc, Date.Parse(xmlReader.GetAttribute("lastwritetimeutc"), Globalization.CultureInfo.InvariantCulture)) > 0 Then
                                'hMapCount is a count of how many map files will be updated.
                                If folderName = "\Reports" Then
                                    reportCount += 1
                                ElseIf folderName Is Nothing Then
                                    hMapCount += 1
                                End If
                                'mbSize is a total of how large the update files will be.
                                mbSize += xmlReader.GetAttribute("bytesSize")
                                fileList.Add(folderName + "\" + xmlReader.GetAttribute("name"), xmlReader.GetAttribute("bytesSize"))
                            End If
                            Console.WriteLine("fileName:" + folderName + "\" + xmlReader.GetAttribute("name"))
                        End If
                    End If
                End If
            ElseIf xmlReader.Name = "AppRoot" Then
                beginTagging = True
            End If
        End While
        xmlReader.Close()
        wbClient.Dispose()

        Dim filesDownloaded As Short = 0

        If fileList.Count = 0 Then
            BackgroundWorker1.ReportProgress(0, "No updates found.")
        Else
            If MsgBox("New updates are available (" + SetBytes(mbSize) + ") .  Would you like to download them now?", MsgBoxStyle.Information Or MsgBoxStyle.OkCancel, "Updates Available") = MsgBoxResult.Ok Then
                'Close all instances of the application and keep processes variable for later
                If hMapCount > 0 Then
                    procs = Process.GetProcessesByName("TSOrionV5")
                    For Each proc In procs
                        'the application is running
                        isAVLSRunning = True
                    Next
                    If isAVLSRunning Then
                        If MsgBox("The application must be closed to install updates.  Would you like to close the application now?", MsgBoxStyle.YesNo, "Application must be closed") = MsgBoxResult.No Then
                            Application.Exit()
                            Exit Sub
                        Else
                            For Each proc In procs
                                'kill the application
                                proc.Kill()
                                proc.WaitForExit(5000)
                            Next
                        End If
                    End If
                End If

                Dim totalFiles As Short = fileList.Count
                'Give the application some time to shutdown 
                System.Threading.Thread.Sleep(2000)
                Dim filePath As String

                For Each filePath In fileList.Keys
                    If filePath IsNot Nothing Then
                        If Mid(filePath, 1, 1) = "/" Then
                            filePath = Mid(filePath, 2)
                        End If
                        BackgroundWorker1.ReportProgress((filesDownloaded / totalFiles) * 100, "Downloading... " + filePath)
                        Try
                            My.Computer.Network.DownloadFile(My.Settings.updateServer + "AVLS2K6/" + Replace(filePath, "\", "/"), Application.StartupPath + "\" + filePath, "", "", True, 100, True)
                            filesDownloaded += 1
                            BackgroundWorker1.ReportProgress((filesDownloaded / totalFiles) * 100, filePath + " was successfully written.")
                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try
                    End If
                Next
                If filesDownloaded = totalFiles Then
                    e.Result = fileList
                End If
            End If
        End If
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        XpLabel1.Text = e.UserState
        ProgressBar1.Value = e.ProgressPercentage
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ProgressBar1.Value = 100
        If e.Error IsNot Nothing Then
            MsgBox(e.Error.Message)
        ElseIf e.Result IsNot Nothing Then
            XpLabel1.Text = "Your software is now up to date"
        End If
        Me.Close()
    End Sub

    Public Function CheckForUpdates(ByRef fileList As Hashtable) As Boolean

        'Connects to the update server

        Dim wbClient As New WebClient

        Dim dataStream As Stream

        'Opens the update XML file 
        Dim xmlReader As Xml.XmlTextReader

        Dim folderName As String = ""
        Dim xmlFile As IO.FileInfo
        'True flage used to begin reading the XML file.
        Dim beginTagging As Boolean = False
        Dim mbSize As Double = 0
        Dim hMapCount As Short = 0
        Dim reportCount As Short = 0

        dataStream = wbClient.OpenRead(My.Settings.updateServer + "AVLS2006R.xml")
        xmlReader = New Xml.XmlTextReader(dataStream)
        xmlReader.XmlResolver = Nothing

        'Loop through the XML file reading in all file and path information.
        While xmlReader.Read()

            If beginTagging Then
                If xmlReader.Name = "folder" Then
                    folderName = xmlReader.GetAttribute("name")
                Else
                    If xmlReader.Name = "AppRoot" Then
                        Continue While
                    Else
                        If xmlReader.Name.Length > 0 Then

                            xmlFile = New IO.FileInfo(Application.StartupPath + "\" + folderName + "\" + xmlReader.GetAttribute("name"))
                            'If the file exists, check the last write time.
                            If Not xmlFile.Exists OrElse DateDiff(DateInterval.Minute, xmlFile.LastWriteTimeUtc, Date.Parse(xmlReader.GetAttribute("lastwritetimeutc"), Globalization.CultureInfo.InvariantCulture)) > 0 Then
                                'hMapCount is a count of how many map files will be updated.
                                If folderName = "\Reports" Then
                                    reportCount += 1
                                ElseIf folderName Is Nothing Then
                                    hMapCount += 1
                                End If
                                'mbSize is a total of how large the update files will be.
                                mbSize += xmlReader.GetAttribute("bytesSize")
                                fileList.Add(folderName + "\" + xmlReader.GetAttribute("name"), xmlReader.GetAttribute("bytesSize"))
                            End If
                        End If
                    End If
                End If
            ElseIf xmlReader.Name = "AppRoot" Then
                beginTagging = True
            End If
        End While
        xmlReader.Close()
        wbClient.Dispose()

        Return fileList.Count > 0

    End Function

End Class
