' Scans each serial port for a microcontroller module: it pulses DTR, reads one status line and
' checks that line against the device, manufacturer and ID strings held in the form's fields. When
' all three match, the port is closed and an external flashing tool is started on that port and
' awaited, and its exit code decides the reported result. Progress and results are written in
' colour to the Output rich text box, and the form closes itself after one pass over the ports.
' The same fields extend the window title and version label at load.
Imports System.IO.Ports

Public Class Form1
    'Device, Manufacturer and ID to search for. Response to a status request from microcontroller is tested against these strings.
    'Change flash file if needed!
    Dim Device As String = "ASC"
    Dim Manufacture As String = "Audi"
    Dim ID As String = "A64G"
    Dim onlyfor As String = "Audi A6 4G"

    ''' <summary>
    ''' Holds the last line read from a port; it is reset to Nothing before each port, so a reply
    ''' from an earlier port is never compared again.
    ''' </summary>
    Dim Empfangen As String

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = Me.Text & " for " & Manufacture
        Versionlabel.Text = Versionlabel.Text & onlyfor
    End Sub

    Private Sub ComPort_SelectedIndexChanged(sender As Object, e As EventArgs)

    End Sub


    Private Sub Flash_Click(sender As Object, e As EventArgs) Handles Flash.Click

        ' The value carries across ports, so once any port sets it to 1 or 2, later non-matching
        ' ports no longer print the per-port "No ASC-Module found" line.
        Dim ModuleSuccessful As Byte = 0

        'Announce Module search
        Output.AppendText("Searching for ASC-Module:" & vbCrLf)
        Output.ScrollToCaret()
        ' Search all com ports, if a module is present
        ' ModuleSuccessful = 1: module found, ModuleSuccessful = 2: wrong module

        For Each sp In My.Computer.Ports.SerialPortNames
            SerialPort1.PortName = sp
            SerialPort1.BaudRate = 115200
            Output.AppendText("Scanning " & sp & " ... ")
            Output.ScrollToCaret()
            Empfangen = Nothing

            Try
                SerialPort1.Open()
            Catch
                Output.SelectionColor = Color.Red
                Output.AppendText("Port in use!" & vbCrLf)
            Finally

                ' Boot module
                SerialPort1.DtrEnable = True
                ' The 500 ms timeout, set between raising and dropping DTR, limits how long the
                ' ReadLine below waits for the booted module's status line.
                SerialPort1.ReadTimeout = 500
                SerialPort1.DtrEnable = False

                Try
                    ' ReadLine waits for a newline or the timeout; on failure the Catch closes the
                    ' port and Empfangen stays Nothing, so the comparison below is skipped.
                    Empfangen = SerialPort1.ReadLine
                Catch
                    SerialPort1.Close()

                Finally
                    ' Search module
                    ' Compare reply with data set on top
                    If Not Empfangen Is Nothing Then
                        ' The reply is read as fields joined without separators, and Mid is
                        ' 1-based: with the 3-character "ASC" and a 4-character manufacturer, the
                        ' manufacturer is taken from position 4 for 4 characters and the ID from
                        ' position 8 for 4.
                        If Mid(Empfangen, 1, Len(Device)) = Device Then
                            If Mid(Empfangen, Len(Device) + 1, Len(Manufacture)) = Manufacture Then
                                ' Only an ID mismatch reports a wrong version and only a
                                ' manufacturer mismatch reports wrong hardware, while a device
                                ' mismatch prints nothing here.
                                If Mid(Empfangen, Len(Device) + Len(Manufacture) + 1, Len(ID)) = ID Then

                                    Output.SelectionColor = Color.Green
                                    Output.AppendText("ASC-Module found" & vbCrLf)
                                    ModuleSuccessful = 1
                                    ' The port is closed before the tool starts so that the tool
                                    ' can open the same port itself.
                                    SerialPort1.Close()

                                    ' Call Flash code from here.
                                    Output.SelectionFont = New Font(Output.Font.Name, 10, Output.Font.Style)
                                    Output.SelectionColor = Color.Blue
                                    Output.AppendText("Please start Flashing with accept Disclaimer!" & vbCrLf)
                                    Output.ScrollToCaret()

                                    Dim prog As System.Diagnostics.Process
                                    Dim processid As Integer
                                    ' Start Flashing process and wait for exit
                                    prog = System.Diagnostics.Process.Start("Flashly.exe", "-cpu MB96F315RSB -c:" & sp.Remove(0, 3) & " -r:DTR+ -Q:16 -E -nolog -newlog -msgok -P:asc.mhx")
                                    processid = prog.Id
                                    ' The click handler blocks here until the tool exits, so the
                                    ' form does not respond in the meantime.
                                    prog.WaitForExit()

                                    ' Read exit status
                                    Dim codeExit As Integer = -1
                                    If prog.HasExited Then
                                        codeExit = prog.ExitCode
                                    End If

                                    If codeExit = 0 Then
                                        Output.SelectionFont = New Font(Output.Font.Name, 12, Output.Font.Style)
                                        Output.SelectionColor = Color.Green
                                        Output.AppendText("ASC-Module successfully flashed!" & vbCrLf)
                                    Else
                                        Output.SelectionFont = New Font(Output.Font.Name, 12, Output.Font.Style)
                                        Output.SelectionColor = Color.Red
                                        Output.AppendText("ASC-Module not flashed or with Error!" & vbCrLf)
                                    End If
                                    Output.ScrollToCaret()

                                Else
                                    Output.SelectionColor = Color.Red
                                    Output.AppendText("Wrong ASC-Module Version!" & vbCrLf)
                                    ModuleSuccessful = 2
                                End If
                            Else
                                Output.SelectionColor = Color.Red
                                Output.AppendText("Wrong ASC-Module Hardware!" & vbCrLf)
                                ModuleSuccessful = 2
                            End If

                        End If
                    End If
                End Try

            End Try

            ' Close active serial port
            SerialPort1.Close()

            ' After search at least print comport result
            If ModuleSuccessful = 0 Then
                Output.SelectionColor = Color.Red
                Output.AppendText("No ASC-Module found" & vbCrLf)
            End If
        Next

        ' At least print ASC-Module result
        If ModuleSuccessful = 0 Then
            Output.SelectionFont = New Font(Output.Font.Name, 12, Output.Font.Style)
            Output.SelectionColor = Color.Red
            Output.AppendText("ASC-Module NOT FOUND!" & vbCrLf)
            Output.ScrollToCaret()

        End If
        MsgBox("Programm closing now")
        Me.Close()
    End Sub

    Private Sub Output_TextChanged(sender As Object, e As EventArgs) Handles Output.TextChanged

    End Sub

    Private Sub Versionlabel_Click(sender As Object, e As EventArgs) Handles Versionlabel.Click

    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        ' Passing an address to Process.Start opens it with the system's default handler.
        System.Diagnostics.Process.Start("http://shop.example")

    End Sub
End Class
