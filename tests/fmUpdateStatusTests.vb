Public Class fmUpdateStatusTests
    Implements IDisposable

    Private ReadOnly server As Process
    Private ReadOnly updateMgt As String

    ' Serves a new folder's updateMgt/ on the address that the shipped app.config names. Mono's test host
    ' reads no program's app.config, so the setting is given that address here too.
    Public Sub New()
        Dim settings As Object = GetType(frmXML).Assembly.GetType("AVLS_XMLFileListGenerator.My.MySettings").GetProperty("Default").GetValue(Nothing)
        settings("updateServer") = "http://127.0.0.1:8765/updateMgt/"
        Dim root As String = frmXMLTests.NewFolder()
        updateMgt = Directory.CreateDirectory(Path.Combine(root, "updateMgt")).FullName
        server = Process.Start(New ProcessStartInfo("python3", "-m http.server 8765 --bind 127.0.0.1 --directory " & root) With {.UseShellExecute = False, .RedirectStandardError = True})
        Dim started As Date = Now
        Do
            Try
                Using New Net.Sockets.TcpClient("127.0.0.1", 8765)
                End Using
                Exit Do
            Catch ex As Net.Sockets.SocketException When (Now - started).TotalSeconds < 10
                Threading.Thread.Sleep(100)
            End Try
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Kill()
        server.WaitForExit()
    End Sub

    ' The server's listing of a folder, as frmXML writes it.
    Private Sub Publish(ByVal folder As String)
        Environment.CurrentDirectory = updateMgt
        frmXMLTests.SaveToXml(folder).Dispose()
    End Sub

    <Fact>
    Public Sub CheckForUpdatesListsTheMissingAndOlderFiles()
        ' The updater compares the listing with its own folder, here the test host's.
        Dim local As String() = Directory.GetFiles(Application.StartupPath)
        Dim older As String = Path.GetFileName(local(0)), newer As String = Path.GetFileName(local(1))
        Dim folder As String = frmXMLTests.NewFolder()
        File.WriteAllText(Path.Combine(folder, older), "abc")
        File.SetLastWriteTimeUtc(Path.Combine(folder, older), File.GetLastWriteTimeUtc(local(0)).AddDays(1))
        File.WriteAllText(Path.Combine(folder, newer), "")
        File.SetLastWriteTimeUtc(Path.Combine(folder, newer), File.GetLastWriteTimeUtc(local(1)).AddDays(-1))
        Directory.CreateDirectory(Path.Combine(folder, "missing"))
        File.WriteAllText(Path.Combine(folder, "missing", "new.txt"), "hello")
        Publish(folder)

        Dim updates As New Hashtable
        Using form As New fmUpdateStatus()
            Assert.True(form.CheckForUpdates(updates))
        End Using
        Assert.Equal(2, updates.Count)
        Assert.Equal("3", updates("\" & older))
        Assert.Equal("5", updates("missing\new.txt"))

        File.SetLastWriteTimeUtc(Path.Combine(folder, older), File.GetLastWriteTimeUtc(local(0)))
        Directory.Delete(Path.Combine(folder, "missing"), True)
        Publish(folder)
        Using form As New fmUpdateStatus()
            Assert.False(form.CheckForUpdates(New Hashtable))
        End Using
    End Sub

    <Fact>
    Public Sub TheUpdaterWithNothingToUpdateSaysSoAndClosesToStartTheApplication()
        Publish(frmXMLTests.NewFolder())
        Dim errors As New List(Of Exception)
        Dim handler As New Threading.ThreadExceptionEventHandler(Sub(sender, e) errors.Add(e.Exception))
        AddHandler Application.ThreadException, handler
        ' As Application.Run does in the program, so the worker's progress reaches the form's thread.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Try
            Using form As New fmUpdateStatus()
                form.Show()
                Dim started As Date = Now
                While errors.Count = 0 AndAlso (Now - started).TotalSeconds < 10
                    Application.DoEvents()
                End While
                Assert.Equal("No updates found.", form.Controls("XpLabel1").Text)
            End Using
        Finally
            RemoveHandler Application.ThreadException, handler
        End Try
        ' Closing starts the application from the updater's own folder; the test host's folder has none.
        Assert.IsType(Of FileNotFoundException)(Assert.Single(errors))
    End Sub

    <Fact>
    Public Sub DecliningToCloseTheRunningApplicationDownloadsNothing()
        ' A running program with the application's name.
        Dim program As String = Path.Combine(frmXMLTests.NewFolder(), "TSOrionV5")
        File.Copy("/bin/sleep", program)
        Dim running As Process = Process.Start(program, "60")
        ' A file in one of the updater's folders, then one beside the updater, which needs the application closed.
        ' The server has neither, so each download tried would show its error.
        Dim folder As String = frmXMLTests.NewFolder()
        Dim subfolder As String = Path.GetFileName(Directory.GetDirectories(Application.StartupPath)(0))
        File.WriteAllText(Path.Combine(Directory.CreateDirectory(Path.Combine(folder, subfolder)).FullName, "new.txt"), "new")
        File.WriteAllText(Path.Combine(folder, "new.txt"), "new")
        Publish(folder)
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Dim shown As New List(Of Form)
        Try
            Using form As New fmUpdateStatus()
                Dim worker As ComponentModel.BackgroundWorker = form.GetType().GetProperty("BackgroundWorker1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form)
                form.Show()
                Dim started As Date = Now
                While worker.IsBusy AndAlso (Now - started).TotalSeconds < 10
                    Application.DoEvents()
                    ' Answers each message box: OK to download, No to closing the application.
                    Try
                        For Each box As Form In Application.OpenForms
                            If box IsNot form AndAlso box.Visible AndAlso Not shown.Contains(box) Then
                                shown.Add(box)
                                For Each button As Control In box.Controls
                                    If button.Text = "OK" OrElse button.Text = "No" Then box.BeginInvoke(New MethodInvoker(AddressOf CType(button, Button).PerformClick))
                                Next
                            End If
                        Next
                    Catch ex As InvalidOperationException
                        ' The worker opened or closed a box meanwhile; look again.
                    End Try
                End While
                Assert.False(worker.IsBusy)
            End Using
        Finally
            running.Kill()
        End Try
        Assert.Equal({"Updates Available", "Application must be closed"}, shown.Select(Function(box) box.Text))
    End Sub

End Class

Public Class SetBytesTests

    <Fact>
    Public Sub SetBytesChangesUnitAtEachBoundary()
        Using form As New fmUpdateStatus()
            Assert.Equal("1023 Bytes", form.SetBytes(1023))
            Assert.Equal("1.00 KB", form.SetBytes(1024))
            Assert.Equal("1024.00 KB", form.SetBytes(1048575))
            Assert.Equal("1.00 MB", form.SetBytes(1048576))
            Assert.Equal("1024.00 MB", form.SetBytes(1073741823))
            Assert.Equal("1.00 GB", form.SetBytes(1073741824))
        End Using
    End Sub

End Class
