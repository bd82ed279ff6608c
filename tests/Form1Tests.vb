Imports WindowsApplication1
Imports Xunit

Public Class Form1Tests

    <Fact>
    Public Sub StartShowsTitleAndModule()
        Using form As New Form1
            form.Show()
            Assert.Equal("ASC-Flasher V1.2 for Audi", form.Text)
            Assert.Equal("This Flasher is only for Modul: Audi A6 4G", form.Controls("Versionlabel").Text)
        End Using
    End Sub

    <Fact>
    Public Sub FlashFindsTheModuleAndFlashesIt()
        Dim output = Flash("ASCAudiA64G", Firmware)
        Assert.Contains("ASC-Module found", output)
        Assert.Contains("ASC-Module successfully flashed!", output)
    End Sub

    <Fact>
    Public Sub FlashReportsEachFailure()
        ' Swapping a line-ending 7E for 7F changes the last byte of any record that ends that way,
        ' so Flashly's checksum test fails for that line.
        Assert.Contains("ASC-Module not flashed or with Error!", Flash("ASCAudiA64G", Firmware.Replace("7E" & vbLf, "7F" & vbLf)))
        Assert.Contains("Wrong ASC-Module Hardware!", Flash("ASCBmwA64G", Firmware))
        Assert.Contains("Wrong ASC-Module Version!", Flash("ASCAudiA65G", Firmware))
        Assert.Contains("ASC-Module NOT FOUND!", Flash(Nothing, Firmware))
    End Sub

    Private ReadOnly Firmware As String = IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "asc.mhx"))

    ' Clicks Flash! with the module stand-in answering reply (none when Nothing) and firmware
    ' as asc.mhx beside Flashly.exe; answers the closing message box and returns the Output
    ' text as the form closes.
    Private Function Flash(reply As String, firmware As String) As String
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(folder)
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Flashly.exe"), IO.Path.Combine(folder, "Flashly.exe"))
        IO.File.WriteAllText(IO.Path.Combine(folder, "asc.mhx"), firmware)
        ' Flashly resolves the -P: file against the working directory, so the copies must sit in
        ' the current directory.
        Environment.CurrentDirectory = folder

        Dim moduleStandIn As Process = Nothing
        If reply IsNot Nothing Then
            moduleStandIn = Process.Start("bash", IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "asc-module.sh") & " " & reply)
            ' Polls every 20 ms until the script has created the device, so the port exists before
            ' Flash! is clicked.
            While Not IO.File.Exists("/dev/ttyUSB0")
                Threading.Thread.Sleep(20)
            End While
        End If

        Dim closedOutput As String = Nothing
        Dim form As New Form1
        ' The Output text is captured while the form closes, because the form is no longer read
        ' after the click returns.
        AddHandler form.FormClosed, Sub() closedOutput = form.Controls("Output").Text
        form.Show()
        ' Every 100 ms the timer closes the first open form other than the tested one, which
        ' answers the dialog that would otherwise block PerformClick.
        Dim messageBoxCloser As New Timer With {.Interval = 100}
        AddHandler messageBoxCloser.Tick,
            Sub()
                For Each openForm As Form In Application.OpenForms
                    If openForm IsNot form Then openForm.Close() : Exit For
                Next
            End Sub
        messageBoxCloser.Start()
        CType(form.Controls("Flash"), Button).PerformClick()
        messageBoxCloser.Dispose()

        If moduleStandIn IsNot Nothing Then
            ' After the script exits, the loop waits until the device is gone, so the next test
            ' cannot find a stale port.
            Process.Start("kill", moduleStandIn.Id.ToString()).WaitForExit()
            moduleStandIn.WaitForExit()
            While IO.File.Exists("/dev/ttyUSB0")
                Threading.Thread.Sleep(20)
            End While
        End If
        ' Still Nothing here means the click finished without closing the form.
        Assert.NotNull(closedOutput)
        Return closedOutput
    End Function
End Class
