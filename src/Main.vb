' Lets the user assign sound files to named entries in three grids, save and reload those
' assignments as comma-separated grid files, and stream the chosen files over a serial port into a
' device's flash memory. A one-second setup timer probes the serial ports in turn with a fixed
' command until one answers with the expected identification text, and records that port in shared
' fields that every later device command checks. Each sound is downloaded in a fixed order: its
' three 4096-byte sectors are erased, then each 256-byte page is sent in eight 32-byte chunks and
' committed with a write command. Every step waits for a reply that ReadAIO copies into
' WiFiRxBuffer. Any serial exception clears the connection state and restarts the setup timer, so
' later commands are skipped until the port is found again.
Imports System.IO
Imports System.IO.Ports



Public Class Main
    ''' <summary>
    ''' True only after a successful probe, and set true again by each "!04Ok" reply. It is cleared
    ''' by a failed probe and by any exception in the erase, send or write methods, which all return
    ''' at once without sending while it is False.
    ''' </summary>
    Public AIOconnected As Boolean

    Public AIOcomportNumber As Integer
    ''' <summary>
    ''' Holds "COM" followed by AIOcomportNumber, for example "COM7". The erase, send and write
    ''' methods compare it with the port's current name and reopen the port under this name when
    ''' they differ.
    ''' </summary>
    Public AIOcomportName As String
    ''' <summary>
    ''' Shared receive buffer of 51 characters (indices 0 to 50). ReadAIO fills it. The probe
    ''' compares its first 18 characters, and the erase, send and write replies are judged on the
    ''' first 5 or 6.
    ''' </summary>
    Public WiFiRxBuffer(50) As Char
    Public AIOBytesRead As Integer

    ''' <summary>
    ''' A single Shared port object is used for every probe and download. It is closed and renamed
    ''' as needed rather than recreated.
    ''' </summary>
    Private Shared _SerialPort As SerialPort

    ''' <summary>
    ''' Holds one 256-byte flash page (indices 0 to 255 are used). For the first page of a sound,
    ''' positions 0 and 1 carry the size header built in DownloadData.
    ''' </summary>
    Public DataPage(256) As Byte
    Public Page As Integer

    ''' <summary>
    ''' Sets up the serial port, arms the setup timer for the first port probe, and fills the three
    ''' grids with fixed entry names. Column 1 holds the Browse text; column 2 is filled later with
    ''' the chosen file name (Value) and full path (Tag).
    ''' </summary>
    Private Sub Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _SerialPort = New SerialPort
        ' WriteTimeout is in milliseconds, so a write that cannot finish within one second raises
        ' an exception, which the caller's error path handles. ReadTimeout bounds the wait for a
        ' reply in the same way.
        _SerialPort.BaudRate = 19200
        _SerialPort.WriteTimeout = 1000
        _SerialPort.ReadTimeout = 1000
        _SerialPort.WriteBufferSize = 1000
        ' The first probe runs one second after load. While no device answers, the timer is
        ' re-enabled after each failed probe, so the search repeats every second.
        WiFiSetupTimer.Interval = 1000
        WiFiSetupTimer.Enabled = True


        ' 80 rows: five languages with 16 entries each. For "Big" downloads the row index equals
        ' the sound index, so row 0 is written to sound 0 and row 79 to sound 79.
        With DataGridView1.Rows
            .Add(New Object() {"Deutsch One", "Browse"})
            .Add(New Object() {"Deutsch Two", "Browse"})
            .Add(New Object() {"Deutsch Three", "Browse"})
            .Add(New Object() {"Deutsch Four", "Browse"})
            .Add(New Object() {"Deutsch Five", "Browse"})
            .Add(New Object() {"Deutsch Six", "Browse"})
            .Add(New Object() {"Deutsch Seven", "Browse"})
            .Add(New Object() {"Deutsch Eight", "Browse"})
            .Add(New Object() {"Deutsch Red", "Browse"})
            .Add(New Object() {"Deutsch Green", "Browse"})
            .Add(New Object() {"Deutsch Blue", "Browse"})
            .Add(New Object() {"Deutsch Yellow", "Browse"})
            .Add(New Object() {"Deutsch Orange", "Browse"})
            .Add(New Object() {"Deutsch Pink", "Browse"})
            .Add(New Object() {"Deutsch Purple", "Browse"})
            .Add(New Object() {"Deutsch White", "Browse"})

            .Add(New Object() {"English One", "Browse"})
            .Add(New Object() {"English Two", "Browse"})
            .Add(New Object() {"English Three", "Browse"})
            .Add(New Object() {"English Four", "Browse"})
            .Add(New Object() {"English Five", "Browse"})
            .Add(New Object() {"English Six", "Browse"})
            .Add(New Object() {"English Seven", "Browse"})
            .Add(New Object() {"English Eight", "Browse"})
            .Add(New Object() {"English Red", "Browse"})
            .Add(New Object() {"English Green", "Browse"})
            .Add(New Object() {"English Blue", "Browse"})
            .Add(New Object() {"English Yellow", "Browse"})
            .Add(New Object() {"English Orange", "Browse"})
            .Add(New Object() {"English Pink", "Browse"})
            .Add(New Object() {"English Purple", "Browse"})
            .Add(New Object() {"English White", "Browse"})

            .Add(New Object() {"Espanol One", "Browse"})
            .Add(New Object() {"Espanol Two", "Browse"})
            .Add(New Object() {"Espanol Three", "Browse"})
            .Add(New Object() {"Espanol Four", "Browse"})
            .Add(New Object() {"Espanol Five", "Browse"})
            .Add(New Object() {"Espanol Six", "Browse"})
            .Add(New Object() {"Espanol Seven", "Browse"})
            .Add(New Object() {"Espanol Eight", "Browse"})
            .Add(New Object() {"Espanol Red", "Browse"})
            .Add(New Object() {"Espanol Green", "Browse"})
            .Add(New Object() {"Espanol Blue", "Browse"})
            .Add(New Object() {"Espanol Yellow", "Browse"})
            .Add(New Object() {"Espanol Orange", "Browse"})
            .Add(New Object() {"Espanol Pink", "Browse"})
            .Add(New Object() {"Espanol Purple", "Browse"})
            .Add(New Object() {"Espanol White", "Browse"})

            .Add(New Object() {"Francais One", "Browse"})
            .Add(New Object() {"Francais Two", "Browse"})
            .Add(New Object() {"Francais Three", "Browse"})
            .Add(New Object() {"Francais Four", "Browse"})
            .Add(New Object() {"Francais Five", "Browse"})
            .Add(New Object() {"Francais Six", "Browse"})
            .Add(New Object() {"Francais Seven", "Browse"})
            .Add(New Object() {"Francais Eight", "Browse"})
            .Add(New Object() {"Francais Red", "Browse"})
            .Add(New Object() {"Francais Green", "Browse"})
            .Add(New Object() {"Francais Blue", "Browse"})
            .Add(New Object() {"Francais Yellow", "Browse"})
            .Add(New Object() {"Francais Orange", "Browse"})
            .Add(New Object() {"Francais Pink", "Browse"})
            .Add(New Object() {"Francais Purple", "Browse"})
            .Add(New Object() {"Francais White", "Browse"})

            .Add(New Object() {"Nederlands One", "Browse"})
            .Add(New Object() {"Nederlands Two", "Browse"})
            .Add(New Object() {"Nederlands Three", "Browse"})
            .Add(New Object() {"Nederlands Four", "Browse"})
            .Add(New Object() {"Nederlands Five", "Browse"})
            .Add(New Object() {"Nederlands Six", "Browse"})
            .Add(New Object() {"Nederlands Seven", "Browse"})
            .Add(New Object() {"Nederlands Eight", "Browse"})
            .Add(New Object() {"Nederlands Red", "Browse"})
            .Add(New Object() {"Nederlands Green", "Browse"})
            .Add(New Object() {"Nederlands Blue", "Browse"})
            .Add(New Object() {"Nederlands Yellow", "Browse"})
            .Add(New Object() {"Nederlands Orange", "Browse"})
            .Add(New Object() {"Nederlands Pink", "Browse"})
            .Add(New Object() {"Nederlands Purple", "Browse"})
            .Add(New Object() {"Nederlands White", "Browse"})
        End With


        ' 32 rows. The Small download buttons map row r to sound index 171 + r: rows 0–5 go to
        ' 171–176, 6–13 to 177–184, 16–23 to 187–194 and 24–31 to 195–202. The two Spare rows (14
        ' and 15) fall outside every button's range.
        With DataGridView2.Rows
            .Add(New Object() {"On Sound", "Browse"})
            .Add(New Object() {"Off Sound", "Browse"})
            .Add(New Object() {"Bubbles", "Browse"})
            .Add(New Object() {"Select", "Browse"})
            .Add(New Object() {"Auto Sound", "Browse"})
            .Add(New Object() {"Sensory Magic", "Browse"})

            .Add(New Object() {"Reward 1", "Browse"})
            .Add(New Object() {"Reward 2", "Browse"})
            .Add(New Object() {"Reward 3", "Browse"})
            .Add(New Object() {"Reward 4", "Browse"})
            .Add(New Object() {"Reward 5", "Browse"})
            .Add(New Object() {"Reward 6", "Browse"})
            .Add(New Object() {"Reward 7", "Browse"})
            .Add(New Object() {"Reward 8", "Browse"})

            .Add(New Object() {"Spare", "XX"})
            .Add(New Object() {"Spare", "XX"})

            .Add(New Object() {"Notes 1", "Browse"})
            .Add(New Object() {"Notes 2", "Browse"})
            .Add(New Object() {"Notes 3", "Browse"})
            .Add(New Object() {"Notes 4", "Browse"})
            .Add(New Object() {"Notes 5", "Browse"})
            .Add(New Object() {"Notes 6", "Browse"})
            .Add(New Object() {"Notes 7", "Browse"})
            .Add(New Object() {"Notes 8", "Browse"})


            .Add(New Object() {"Cust 1", "Browse"})
            .Add(New Object() {"Cust 2", "Browse"})
            .Add(New Object() {"Cust 3", "Browse"})
            .Add(New Object() {"Cust 4", "Browse"})
            .Add(New Object() {"Cust 5", "Browse"})
            .Add(New Object() {"Cust 6", "Browse"})
            .Add(New Object() {"Cust 7", "Browse"})
            .Add(New Object() {"Cust 8", "Browse"})
        End With


        ' 8 rows that CustomUpload sends to sound indices 195–202. These are the same indices that
        ' Button4 fills from the second grid's Cust rows.
        With DataGridView3.Rows
            .Add(New Object() {"Cust 1", "Browse"})
            .Add(New Object() {"Cust 2", "Browse"})
            .Add(New Object() {"Cust 3", "Browse"})
            .Add(New Object() {"Cust 4", "Browse"})
            .Add(New Object() {"Cust 5", "Browse"})
            .Add(New Object() {"Cust 6", "Browse"})
            .Add(New Object() {"Cust 7", "Browse"})
            .Add(New Object() {"Cust 8", "Browse"})
        End With
    End Sub

    ''' <summary>
    ''' Any content click in a row opens the file picker, starting in the last folder and filter
    ''' used. The choice goes into column 2 of the clicked row, and the folder and filter index are
    ''' saved back to settings for the next pick.
    ''' </summary>
    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        With OpenFileDialog1
            .InitialDirectory = My.Settings.SoundDir
            .Filter = "snd files (*.snd)|*.snd|All files (*.*)|*.*"
            .FilterIndex = My.Settings.SoundFilter
        End With
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' DownloadData opens the file from the Tag, so the Tag must hold the full path; the
            ' Value shows only the short file name.
            DataGridView1.Rows(e.RowIndex).Cells(2).Tag = OpenFileDialog1.FileName
            DataGridView1.Rows(e.RowIndex).Cells(2).Value = OpenFileDialog1.SafeFileName
            My.Settings.SoundDir = System.IO.Path.GetDirectoryName(OpenFileDialog1.FileName)
            My.Settings.SoundFilter = OpenFileDialog1.FilterIndex
            My.Settings.Save()
        End If
    End Sub

    ''' <summary>
    ''' Works like the first grid's handler, but fills the second grid, whose rows feed the Small
    ''' downloads.
    ''' </summary>
    Private Sub DataGridView2_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView2.CellContentClick
        With OpenFileDialog1
            .InitialDirectory = My.Settings.SoundDir
            .Filter = "snd files (*.snd)|*.snd|All files (*.*)|*.*"
            .FilterIndex = My.Settings.SoundFilter
        End With
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            DataGridView2.Rows(e.RowIndex).Cells(2).Tag = OpenFileDialog1.FileName
            DataGridView2.Rows(e.RowIndex).Cells(2).Value = OpenFileDialog1.SafeFileName
            My.Settings.SoundDir = System.IO.Path.GetDirectoryName(OpenFileDialog1.FileName)
            My.Settings.SoundFilter = OpenFileDialog1.FilterIndex
            My.Settings.Save()
        End If
    End Sub

    ''' <summary>
    ''' The poll timer is only enabled during a probe. Its tick reads whatever reply is buffered.
    ''' </summary>
    Private Sub tmrReadCommPort_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrReadCommPort.Tick
        ReadAIO()
    End Sub

    ''' <summary>
    ''' Turns the poll timer off first, so each enabling yields a single read. It then clears the
    ''' buffer and copies every character already waiting on the port. Exceptions, such as a closed
    ''' port, are swallowed and leave the buffer cleared.
    ''' </summary>
    Private Sub ReadAIO()
        tmrReadCommPort.Enabled = False

        Try
            'Add each serial data to the RxBuffer
            Array.Clear(WiFiRxBuffer, 0, 50)
            ' The read asks for exactly BytesToRead characters, so it returns at once with what is
            ' buffered. If nothing has arrived yet, it reads 0 characters and the buffer stays
            ' empty; for example, a pending five-character reply "!04Ok" lands in positions 0 to
            ' 4.
            AIOBytesRead = _SerialPort.Read(WiFiRxBuffer, 0, _SerialPort.BytesToRead)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Tries each serial port name the system reports and stops at the first one that returns the
    ''' expected reply. It returns False when none does, or when there are no ports.
    ''' </summary>
    Private Function FindComPort() As Boolean
        Dim PortNumber As Integer
        Dim Success As Boolean = False

        For Each sp As String In My.Computer.Ports.SerialPortNames

            'Reformat the serial port name to contain only the com port number
            PortNumber = CInt(Microsoft.VisualBasic.Right(sp, sp.Length - 3))
            If InterrogateComport(PortNumber) = True Then
                Success = True
                Exit For
            End If
        Next

        Return Success
    End Function

    ''' <summary>
    ''' Opens the given port, sends the probe command and checks the reply. On success it stores the
    ''' port in the shared fields; otherwise it clears them. The port is always closed again before
    ''' returning.
    ''' </summary>
    Private Function InterrogateComport(ByVal Comport As Integer) As Boolean
        Dim SendData(4) As Byte
        Dim ReadBack As String
        Dim Counter As Integer

        'Clear the RxBuffer
        For Counter = 0 To WiFiRxBuffer.Length - 1
            WiFiRxBuffer(Counter) = vbNullChar
        Next

        'Prepare the data to be output
        SendData(0) = &H24
        ' Bytes 0 to 4 form the five-byte probe frame, which is sent in a single Write.
        SendData(1) = &H30
        SendData(2) = &H31
        SendData(3) = &H4D
        SendData(4) = &HD

        Try
            'Close the port if open
            If _SerialPort.IsOpen = True Then _SerialPort.Close()

            'Set the appropriate properties.
            _SerialPort.PortName = "COM" & Comport

            'If the port is closed, open it.
            If _SerialPort.IsOpen = False Then _SerialPort.Open()

            'If the port is open, send data.
            If _SerialPort.IsOpen Then
                'flush buffer first
                _SerialPort.DiscardInBuffer()

                'send the command to be transmmited
                _SerialPort.Write(SendData, 0, 5)
            End If

            'set up time to poll for the response
            tmrReadCommPort.Interval = 10
            ' Arms the poll timer for 10 ms. Its tick can only run when the message loop is pumped
            ' below.
            tmrReadCommPort.Enabled = True

            'Check if a response is received after X milli seconds
            System.Threading.Thread.Sleep(20)
            ' After the 20 ms sleep, DoEvents lets the pending timer tick run ReadAIO while the
            ' port is still open. If the reply has not arrived by then, the buffer stays empty and
            ' the probe fails for this port.
            Application.DoEvents()


            'Close the serial port
            If _SerialPort.IsOpen = True Then _SerialPort.Close()

            ReadBack = ""
            ' Builds an 18-character string from positions 0 to 17, which is the exact length of
            ' the expected identification reply.
            For Counter = 0 To 17
                ReadBack = ReadBack & WiFiRxBuffer(Counter)
            Next Counter

            ' Only an exact, case-sensitive match of the first 18 characters counts as finding the
            ' device. Any extra characters after them are ignored.
            If ReadBack = "!04Remote 8 Colour" Then
                'Success: Port opened, data transmitted & response received
                InterrogateComport = True

                AIOcomportName = "COM" & Comport
                AIOcomportNumber = Comport
                AIOconnected = True
            Else
                InterrogateComport = False

                AIOcomportName = ""
                AIOcomportNumber = 0
                AIOconnected = False

                ' Re-enabling here, as well as in the setup timer's failure branch, keeps the
                ' one-second retry going after a wrong reply.
                WiFiSetupTimer.Enabled = True

            End If

        Catch ex As Exception
            ' An exception, such as a port that is busy or missing, makes this port count as not
            ' found. FindComPort then moves on to the next name.
            InterrogateComport = False
            AIOcomportName = ""
            AIOcomportNumber = 0
            AIOconnected = False

            If _SerialPort.IsOpen = True Then _SerialPort.Close()
            tmrReadCommPort.Enabled = False

        Finally
            ' Runs on every path. The IsOpen guard makes the repeated close after the Catch
            ' harmless.
            If _SerialPort.IsOpen = True Then _SerialPort.Close()
            tmrReadCommPort.Enabled = False
        End Try
    End Function
    ''' <summary>
    ''' One probe round per tick. The timer disables itself first so that a slow probe cannot be
    ''' re-entered, and it is re-enabled only on failure.
    ''' </summary>
    Private Sub WiFiSetupTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WiFiSetupTimer.Tick

        'Disable the timer
        WiFiSetupTimer.Enabled = False

        Try
            ' Resets the shared state so the status shown reflects this attempt alone.
            AIOconnected = False
            AIOcomportNumber = 0
            AIOcomportName = ""

            'Find the wifi port
            If FindComPort() Then
                AIOconnected = True
                WiFiSymbol.BackgroundImage = My.Resources.wifi_iconGREEN

                'Stop the timer from running
                WiFiSetupTimer.Enabled = False

                ' AIOcomportName was filled in by InterrogateComport when it found the device.
                ToolStripStatusLabel1.Text = "Connected on " & AIOcomportName
                ToolStripStatusLabel1.ForeColor = Color.Green
            Else
                AIOconnected = False
                WiFiSymbol.BackgroundImage = My.Resources.wifi_iconRED

                ' On failure the timer is armed again, so the search repeats one second later.
                WiFiSetupTimer.Enabled = True

                ToolStripStatusLabel1.Text = "Not connected"
                ToolStripStatusLabel1.ForeColor = Color.Red
            End If
        Catch ex As Exception

        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Writes the first grid to a .SGR text file. The first line is the version and a title, the
    ''' second is the row count, and then comes one "name,file name,full path" line per row.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Save All sounds grid
        Dim Row As Integer
        Dim GridSaveDialog As New SaveFileDialog


        GridSaveDialog.InitialDirectory = My.Settings.SoundGridDir
        GridSaveDialog.Filter = "SoundsGrid | *.SGR"
        GridSaveDialog.FileName = ""
        ' The dialog result is not checked. A cancelled dialog leaves FileName as "", and nothing
        ' is written.
        GridSaveDialog.ShowDialog()

        Try
            If GridSaveDialog.FileName <> "" Then

                FileOpen(1, GridSaveDialog.FileName, OpenMode.Output)
                PrintLine(1, Application.ProductVersion & " #Sound Filenames File")
                ' Records one fewer than RowCount, matching the loop below, which stops at
                ' RowCount - 2. The loaders read this number to know how many rows follow.
                PrintLine(1, DataGridView1.RowCount - 1)

                For Row = 0 To DataGridView1.RowCount - 2
                    ' The full path goes last, so the loader keeps any commas inside it as part of
                    ' the path.
                    PrintLine(1, DataGridView1.Rows(Row).Cells(0).Value & "," & DataGridView1.Rows(Row).Cells(2).Value & "," & DataGridView1.Rows(Row).Cells(2).Tag)
                Next

                FileClose(1)

                ' Save the directory the user selected in your Settings
                'Need to strip off the file name before saving
                My.Settings.SoundGridDir = System.IO.Path.GetDirectoryName(GridSaveDialog.FileName)
                My.Settings.Save()
            End If
        Catch e2 As Exception
            ' Let the user know what went wrong.
            MsgBox("SoundGrid Save: " & e2.Message, MsgBoxStyle.Critical, "Error ")

        End Try
    End Sub

    ''' <summary>
    ''' Loads a .SGR file into the first grid and remembers its path for LoadNumbers. The parsing
    ''' rules are shared with btnLoadNoises_Click, LoadNumbers and LoadNoises.
    ''' </summary>
    Private Sub btnLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoad.Click

        ' Load All sounds grid
        Dim Line, TextLine As String
        Dim Where As Integer
        Dim Row As Integer
        Dim LineCount As Integer

        Try


            With OpenFileDialog1
                .InitialDirectory = My.Settings.SoundGridDir
                .Filter = "SoundsGrid | *.SGR"
                .FileName = ""
            End With


            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

                With My.Settings
                    ' The path is stored in the Numbers setting, which LoadNumbers reads when the
                    ' protected tab is opened.
                    .Numbers = OpenFileDialog1.FileName
                    .Save()
                End With


                ' File number 1 is hard-wired. The Catch closes it so a failed load does not leave
                ' it open for the next FileOpen.
                FileOpen(1, OpenFileDialog1.FileName, OpenMode.Input)


                If Not EOF(1) Then
                    ' The version and title line is read and discarded.
                    TextLine = LineInput(1)
                End If


                If Not EOF(1) Then
                    ' Val gives 0 for a missing or non-numeric count, in which case no rows are
                    ' changed.
                    LineCount = Val(LineInput(1))
                End If

                ' Rows beyond the stored count keep their current values. If the file has fewer
                ' lines than the count, Line stays "" and that row's Tag is cleared.
                For Row = 0 To LineCount - 1
                    Line = ""
                    If Not EOF(1) Then
                        Line = LineInput(1)
                    End If

                    ' Splits at the first comma. Where > 1 requires a non-empty name; a leading
                    ' comma leaves the name unchanged and keeps the whole line for the next split.
                    ' For example, "English One,a.snd,C:\s\a.snd" gives "English One" and leaves
                    ' "a.snd,C:\s\a.snd".
                    Where = InStr(1, Line, ",", CompareMethod.Text)
                    If Where > 1 Then
                        DataGridView1.Rows(Row).Cells(0).Value = Microsoft.VisualBasic.Left(Line, Where - 1).Trim()
                        Line = Microsoft.VisualBasic.Right(Line, Line.Length - Where).Trim()
                    End If

                    ' The second split takes the short file name for display. The text after it is
                    ' the full path.
                    Where = InStr(1, Line, ",", CompareMethod.Text)
                    If Where > 0 Then
                        DataGridView1.Rows(Row).Cells(2).Value = Microsoft.VisualBasic.Left(Line, Where - 1).Trim()
                        Line = Microsoft.VisualBasic.Right(Line, Line.Length - Where).Trim()
                    End If
                    ' Whatever remains, even "", becomes the path. An empty Tag makes DownloadData
                    ' skip this row.
                    DataGridView1.Rows(Row).Cells(2).Tag = Line
                Next

                FileClose(1)
            End If

        Catch ex As Exception
            FileClose(1)
        End Try
    End Sub

    ''' <summary>
    ''' Downloads sound indices StartSound to EndSound from the grid named by FromTable ("Big",
    ''' "Small" or "Custom"). The grid row for each index is index - StartSound + Offset; for
    ''' example, Button3's call (177, 184, "Small", 6) reads rows 6 to 13. Each sound occupies 12288
    ''' bytes of flash starting at index * 12288.
    ''' </summary>
    Public Sub DownloadData(ByVal StartSound As Integer, ByVal EndSound As Integer, ByVal FromTable As String, ByVal Offset As Integer)
        Dim SoundCounter As Integer
        Dim Address As String
        Dim FileStream As Stream = Nothing
        Dim BytesRead As Integer
        Dim PageCounter As Integer
        Dim LowByte As String
        Dim HighByte As String
        Dim SoundFile As String
        Dim NextByteHex As String
        Dim PageDump As String
        Dim DumpColumn As Integer


        'Set pointer to first page
        Page = 0
        Messages.Text = ""

        Try
            For SoundCounter = StartSound To EndSound
                ToolStripStatusLabel2.Text = "Sound " & CStr(SoundCounter + 1)
                ToolStripProgressBar1.Value = 0
                ToolStripProgressBar1.Alignment = ToolStripItemAlignment.Right

                ' Positions 0 to 255 are zeroed, so the unused tail of a sound's last page is sent
                ' as zeros.
                Array.Clear(DataPage, 0, 256)               'clear the buffer
                PageDump = ""

                If cbShowDebugging.CheckState = CheckState.Checked Then
                    ' The Big branch indexes the row by SoundCounter alone. This gives the same
                    ' row as the formula below because every Big caller passes StartSound equal to
                    ' Offset.
                    If FromTable = "Big" Then
                        Messages.Text = Messages.Text & "Downloading: " & DataGridView1.Rows(SoundCounter).Cells(0).Value & vbCrLf
                    ElseIf FromTable = "Small" Then
                        Messages.Text = Messages.Text & "Downloading: " & DataGridView2.Rows(SoundCounter - StartSound + Offset).Cells(0).Value & vbCrLf
                    ElseIf FromTable = "Custom" Then
                        ' SoundCounter - 195 matches CustomUpload's range of 195 to 202, giving
                        ' rows 0 to 7.
                        Messages.Text = Messages.Text & "Downloading: " & DataGridView3.Rows(SoundCounter - 195).Cells(0).Value & vbCrLf
                    End If
                End If

                If FromTable = "Big" Then
                    ' Example: Button8 passes (16, 31, "Big", 16), so SoundCounter 20 reads row 20
                    ' - 16 + 16 = 20.
                    SoundFile = DataGridView1.Rows(SoundCounter - StartSound + Offset).Cells(2).Tag
                ElseIf FromTable = "Small" Then
                    SoundFile = DataGridView2.Rows(SoundCounter - StartSound + Offset).Cells(2).Tag
                ElseIf FromTable = "Custom" Then
                    SoundFile = DataGridView3.Rows(SoundCounter - StartSound + Offset).Cells(2).Tag
                End If


                ' VB compares Nothing as an empty string, so a Tag that is unset or "" skips the
                ' sound entirely: nothing is erased or written for it.
                If SoundFile <> Nothing Then

                    OpenFileDialog1.FileName = SoundFile

                    ' OpenFile opens the file named by FileName for reading, so the dialog object
                    ' is reused here without being shown.
                    FileStream = OpenFileDialog1.OpenFile()

                    'Prepare the progress bar

                    ToolStripProgressBar1.Maximum = FileStream.Length

                    ' Each sound index owns three 4096-byte sectors, which is 12288 bytes or 48
                    ' pages of 256. For index 2 the sectors start at 24576, 28672 and 32768; all
                    ' three are erased before any page is sent.
                    EraseSector((SoundCounter) * 12288)
                    EraseSector((SoundCounter) * 12288 + 4096)
                    EraseSector((SoundCounter) * 12288 + 8192)


                    'Calculate the size of the sound file
                    Address = Hex(FileStream.Length + 2)

                    Do While Len(Address) < 4
                        Address = "0" & Address
                    Loop
                    ' Keeps only the last four hex digits, that is the low 16 bits. For example, a
                    ' 70000-byte file gives 70002 = &H11172, which becomes "1172".
                    If Len(Address) > 4 Then
                        Address = Microsoft.VisualBasic.Right(Address, 4)
                    End If

                    ' Val produces a number that is held here as text. It becomes a byte again
                    ' when stored into DataPage.
                    LowByte = Val("&h" & Microsoft.VisualBasic.Right(Address, 2))
                    HighByte = Val("&h" & Microsoft.VisualBasic.Left(Address, 2))


                    'Read X sectors
                    For PageCounter = 0 To 47


                        DumpColumn = 0

                        'go from 0 to FF giving 256 bytes
                        For BytesRead = 0 To 255
                            ' Only the first page carries the header (high byte, then low byte),
                            ' so page 0 holds 254 file bytes and each later page up to 256.
                            If PageCounter = 0 And BytesRead = 0 Then
                                'store the size of the file in the first 2 bytes
                                DataPage(BytesRead) = HighByte
                            ElseIf PageCounter = 0 And BytesRead = 1 Then
                                'store the size of the file in the first 2 bytes
                                DataPage(BytesRead) = LowByte
                            Else
                                'Stream the file data into the page array
                                If FileStream.Position < FileStream.Length Then
                                    ' The Position check above keeps ReadByte from reaching end of
                                    ' file, so it never returns -1 here.
                                    DataPage(BytesRead) = FileStream.ReadByte()
                                    ToolStripProgressBar1.Value = FileStream.Position
                                    'Display the entire page contents
                                    NextByteHex = Hex(DataPage(BytesRead))
                                    If Len(NextByteHex) = 1 Then
                                        NextByteHex = "0" & NextByteHex
                                    End If

                                    'Build up the message to display
                                    PageDump = PageDump & NextByteHex & "  "

                                Else
                                    ' Leaving the byte loop at end of file leaves the rest of the
                                    ' page zero. That page is still sent and written, and then the
                                    ' page loop ends.
                                    Exit For
                                End If
                            End If

                            DumpColumn = DumpColumn + 1
                            ' Starts a new dump line after every 15 positions. The count includes
                            ' the two header positions, even though they are not added to the dump
                            ' text.
                            If DumpColumn = 15 Then
                                PageDump = PageDump & vbCrLf

                                DumpColumn = 0
                            End If

                        Next BytesRead
                        If cbShowDebugging.CheckState = CheckState.Checked Then
                            Messages.Text = Messages.Text & "Page " & PageCounter & ": "
                        End If


                        ' Page address = index * 12288 + page * 256; for example, index 171, page
                        ' 3 gives 2101248 + 768 = 2102016. SendPage only transfers the page;
                        ' WritePage, called next, commits it.
                        SendPage((SoundCounter) * 12288 + (PageCounter * 256))

                        'Write the page to flash
                        WritePage()

                        'Show the bytes sent so far
                        DataView.Text = PageDump

                        'Let the GUI catch up
                        Application.DoEvents()

                        'Exit the loop once the page that reached the end of file is written
                        If FileStream.Position >= FileStream.Length Then Exit For
                    Next PageCounter
                    ' The stream is closed after each sound. Closing it again in the Finally is
                    ' harmless.
                    FileStream.Close()
                End If

            Next SoundCounter

            ' A command that fails drops the connection, and every later command is skipped.
            If AIOconnected Then
                ToolStripStatusLabel2.Text = "Sounds Downloaded Ok "
            Else
                ToolStripStatusLabel2.Text = "Sounds Not Downloaded "
            End If
            ToolStripProgressBar1.Value = 0


        Catch ex As Exception
            ' File errors land here. Serial errors are caught inside the erase, send and write
            ' methods and show up only through AIOconnected.
            MessageBox.Show("Cannot read file from disk. Original error: " & ex.Message)
        Finally
            'Check this exists as it may not if the open file dialog is cancelled without file selected
            If FileStream IsNot Nothing Then
                ' Close the file.
                FileStream.Close()
            End If
            ' The port is closed after every download, and the next command reopens it by name.
            _SerialPort.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Sends the three-byte-address erase command for the sector at StartAddress and checks the
    ''' reply for "!04Ok" or "!04NOk".
    ''' </summary>
    Private Sub EraseSector(ByVal StartAddress As Integer)
        Dim ReadBack As String
        Dim SendData(200) As Byte

        ' The connection is checked before any work, so once it is lost the remaining sectors and
        ' sounds are skipped without sending.
        If AIOconnected = False Then Exit Sub


        'Reset the response buffer
        Array.Clear(WiFiRxBuffer, 0, 10)


        Dim Address As String
        Dim Byte1 As String
        Dim Byte2 As String
        Dim Byte3 As String


        ' The address is padded to six hex digits and split high, middle, low. For example, 12288
        ' = &H3000 becomes "003000", which gives the bytes 0, 48 and 0.
        Address = Hex(StartAddress)

        Do While Len(Address) < 6
            Address = "0" & Address
        Loop
        ' More than six digits keeps the low 24 bits. The largest address used, 202 * 12288 + 8192
        ' = 2490368 = &H260000, still fits.
        If Len(Address) > 6 Then
            Address = Microsoft.VisualBasic.Right(Address, 6)
        End If

        Byte3 = Microsoft.VisualBasic.Right(Address, 2)
        Byte2 = Microsoft.VisualBasic.Mid(Address, 3, 2)
        Byte1 = Microsoft.VisualBasic.Left(Address, 2)


        Try

            If cbShowDebugging.CheckState = CheckState.Checked Then
                Messages.Text = Messages.Text & "Erasing sector " & Address & " "
            End If


            'Prepare the data to be copied to the Arduino
            SendData(0) = &H42
            SendData(1) = &H30
            SendData(2) = &H30
            SendData(3) = Val("&H" & Byte1)
            SendData(4) = Val("&H" & Byte2)
            SendData(5) = Val("&H" & Byte3)

            ' Stops the poll timer so that its tick cannot take the reply before the explicit read
            ' below.
            tmrReadCommPort.Enabled = False

            ' The port is reopened only when its name differs, so it stays open across the many
            ' commands of one download.
            If _SerialPort.PortName <> AIOcomportName Then
                If _SerialPort.IsOpen Then _SerialPort.Close()
                _SerialPort.PortName = AIOcomportName
            End If

            If _SerialPort.IsOpen = False Then
                _SerialPort.Open()
            End If


            'Open the port
            If _SerialPort.IsOpen Then
                'copy the data to write to flash
                _SerialPort.Write(SendData, 0, 6)
            End If

            ' Pumps the message loop until at least one reply byte has arrived, or fails after
            ' ReadTimeout. ReadAIO then takes whatever is buffered at that moment.
            Dim Deadline As Date = Now.AddMilliseconds(_SerialPort.ReadTimeout)
            Do While _SerialPort.BytesToRead = 0
                Application.DoEvents()
                If Now > Deadline Then Throw New TimeoutException()
            Loop
            'check to see if the data has been read back
            ReadAIO()
            ReadBack = ""
            ' The first five characters are enough to recognise "!04Ok". The failure reply is one
            ' character longer and is checked next.
            For BufferCounter = 0 To 4
                ReadBack = ReadBack & WiFiRxBuffer(BufferCounter)
            Next


            If ReadBack = "!04Ok" Then
                AIOconnected = True
                If cbShowDebugging.CheckState = CheckState.Checked Then
                    Messages.Text = Messages.Text & "-Ok"
                End If
            ElseIf ReadBack & WiFiRxBuffer(5) = "!04NOk" Then
                If cbShowDebugging.CheckState = CheckState.Checked Then
                    Messages.Text = Messages.Text & "-Fail"
                End If
            End If

            If cbShowDebugging.CheckState = CheckState.Checked Then
                Messages.Text = Messages.Text & vbCrLf
            End If
        Catch ex As Exception

            ' Any exception, including the TimeoutException from the wait loop, drops the
            ' connection and restarts the port search. The remaining commands of the download are
            ' then skipped.
            AIOcomportName = ""
            AIOcomportNumber = 0
            AIOconnected = False

            If _SerialPort.IsOpen = True Then _SerialPort.Close()
            tmrReadCommPort.Enabled = False

            WiFiSetupTimer.Enabled = True

        Finally

            tmrReadCommPort.Enabled = False

        End Try
    End Sub


    ''' <summary>
    ''' Sends the 256 bytes of DataPage for the page at StartAddress as eight frames of 39 bytes.
    ''' Each frame holds 3 command bytes, 3 address bytes, 1 offset byte and 32 data bytes.
    ''' </summary>
    Private Sub SendPage(ByVal StartAddress As Integer)
        Dim SendData(200) As Byte
        Dim ReadBack As String

        If AIOconnected = False Then Exit Sub


        Dim Address As String
        Dim Byte1 As String
        Dim Byte2 As String
        Dim Byte3 As String
        Dim Chunk As Integer
        Dim Counter As Integer


        ' Uses the same six-digit, three-byte address encoding as EraseSector.
        Address = Hex(StartAddress)

        Do While Len(Address) < 6
            Address = "0" & Address
        Loop
        If Len(Address) > 6 Then
            Address = Microsoft.VisualBasic.Right(Address, 6)
        End If

        Byte3 = Microsoft.VisualBasic.Right(Address, 2)
        Byte2 = Microsoft.VisualBasic.Mid(Address, 3, 2)
        Byte1 = Microsoft.VisualBasic.Left(Address, 2)


        Try

            'There are only 32 character locations avalible in flash page buffer
            '8 lots of 32 bytes = 256 bytes
            'Read page in 32 byte chunks
            For Chunk = 0 To 7

                If cbShowDebugging.CheckState = CheckState.Checked Then
                    Messages.Text = Messages.Text & "Chunk" & Chunk & " "
                End If


                'Prepare the data to be copied to the Arduino
                SendData(0) = &H41
                SendData(1) = &H30
                SendData(2) = &H30
                SendData(3) = Val("&H" & Byte1)
                SendData(4) = Val("&H" & Byte2)
                SendData(5) = Val("&H" & Byte3)
                ' The offset within the page is 0, 32, … 224. The highest chunk value, 7, keeps it
                ' below 256, so CByte cannot overflow.
                SendData(6) = CByte(Chunk * 32)

                For Counter = 0 To 31
                    ' Copies page bytes offset to offset + 31 into frame positions 7 to 38; for
                    ' example, chunk 7 copies bytes 224 to 255.
                    SendData(7 + Counter) = DataPage(SendData(6) + Counter)
                Next


                'if the connected port is different form the one used last time the correct port
                '   select it.
                tmrReadCommPort.Enabled = False

                If _SerialPort.PortName <> AIOcomportName Then
                    If _SerialPort.IsOpen Then _SerialPort.Close()
                    _SerialPort.PortName = AIOcomportName
                End If

                If _SerialPort.IsOpen = False Then
                    _SerialPort.Open()
                End If


                'Open the port
                If _SerialPort.IsOpen Then
                    'flush buffer first
                    _SerialPort.DiscardInBuffer()
                    ' Both buffers are emptied before each chunk so that a late reply to the
                    ' previous chunk is not read as this chunk's reply.
                    _SerialPort.DiscardOutBuffer()

                    'copy the data to write to flash
                    _SerialPort.Write(SendData, 0, 39)
                End If


                'give the serial port time to output a response
                Application.DoEvents()
                ' Each chunk waits for a reply, at most ReadTimeout, before the next is sent. A reply
                ' other than "!04Ok" is only marked with an "x" in the debug output.
                System.Threading.Thread.Sleep(5)
                Dim Deadline As Date = Now.AddMilliseconds(_SerialPort.ReadTimeout)
                Do While _SerialPort.BytesToRead = 0
                    Application.DoEvents()
                    If Now > Deadline Then Throw New TimeoutException()
                Loop

                'check to see if the data has been read back
                ReadAIO()
                ReadBack = ""
                For Counter = 0 To 4
                    ReadBack = ReadBack & WiFiRxBuffer(Counter)
                Next

                ' An "!04Ok" keeps the connection. Any other reply is only marked in the debug
                ' text, and the next chunk is still sent.
                If ReadBack = "!04Ok" Then
                    AIOconnected = True
                    If cbShowDebugging.CheckState = CheckState.Checked Then
                        Messages.Text = Messages.Text & "."
                    End If
                Else
                    If cbShowDebugging.CheckState = CheckState.Checked Then
                        Messages.Text = Messages.Text & "x"
                    End If
                End If
            Next Chunk


        Catch ex As Exception

            ' Unlike EraseSector and WritePage, this path leaves the port as it is. DownloadData's
            ' Finally closes it.
            AIOcomportName = ""
            AIOcomportNumber = 0
            AIOconnected = False

            WiFiSetupTimer.Enabled = True

        Finally
            tmrReadCommPort.Enabled = False
        End Try


    End Sub

    ''' <summary>
    ''' Sends the three-byte page-write command. It carries no address, since the page address
    ''' travels only in SendPage's frames, so it is called right after SendPage for the same page.
    ''' </summary>
    Private Sub WritePage()
        Dim SendData(200) As Byte


        If AIOconnected = False Then Exit Sub


        Try
            If cbShowDebugging.CheckState = CheckState.Checked Then
                Messages.Text = Messages.Text & "Write Page: "
            End If


            'Prepare the data to be copied to the Arduino
            SendData(0) = &H43
            SendData(1) = &H30
            SendData(2) = &H30


            tmrReadCommPort.Enabled = False

            If _SerialPort.PortName <> AIOcomportName Then
                If _SerialPort.IsOpen Then _SerialPort.Close()
                _SerialPort.PortName = AIOcomportName
            End If

            If _SerialPort.IsOpen = False Then
                _SerialPort.Open()
            End If


            'Open the port
            If _SerialPort.IsOpen Then
                ' Only the three command bytes are written. The rest of the 201-byte array is not
                ' sent.
                _SerialPort.Write(SendData, 0, 3)
            End If

            'Response will be 50mS
            System.Threading.Thread.Sleep(25)
            ' Pumps the message loop until at least one reply byte has arrived after the 25 ms
            ' sleep, or fails after ReadTimeout.
            Dim Deadline As Date = Now.AddMilliseconds(_SerialPort.ReadTimeout)
            Do While _SerialPort.BytesToRead = 0
                Application.DoEvents()
                If Now > Deadline Then Throw New TimeoutException()
            Loop

            'check to see if the data has been read back
            ReadAIO()

            Dim ReadBack As String
            ReadBack = ""
            For BufferCounter = 0 To 4
                ReadBack = ReadBack & WiFiRxBuffer(BufferCounter)
            Next


            ' A failed or unknown reply is only logged. The connection is kept and the download
            ' goes on to the next page.
            If ReadBack = "!04Ok" Then
                AIOconnected = True
                If cbShowDebugging.CheckState = CheckState.Checked Then
                    Messages.Text = Messages.Text & "Ok"
                End If
            Else
                If cbShowDebugging.CheckState = CheckState.Checked Then
                    Messages.Text = Messages.Text & "Fail"
                End If
            End If

            If cbShowDebugging.CheckState = CheckState.Checked Then
                Messages.Text = Messages.Text & vbCrLf
            End If
        Catch ex As Exception
            ' Same recovery as in EraseSector: the connection state is cleared, the port is closed
            ' and the port search is restarted.
            AIOcomportName = ""
            AIOcomportNumber = 0
            AIOconnected = False

            If _SerialPort.IsOpen = True Then _SerialPort.Close()
            tmrReadCommPort.Enabled = False

            WiFiSetupTimer.Enabled = True

        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Same parsing as btnLoad_Click, but it fills the second grid. The path is stored in the
    ''' Rewards setting, which LoadNoises reads.
    ''' </summary>
    Private Sub btnLoadNoises_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadNoises.Click
        ' Load noise sounds grid
        Dim Line, TextLine As String
        Dim Where As Integer
        Dim Row As Integer
        Dim LineCount As Integer

        Try
            'Setup the initial directory
            With OpenFileDialog1
                .InitialDirectory = My.Settings.SoundGridDir
                .Filter = "SoundsGrid | *.SGR"
                .FileName = ""
            End With


            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then


                With My.Settings
                    .Rewards = OpenFileDialog1.FileName
                    .Save()
                End With

                FileOpen(1, OpenFileDialog1.FileName, OpenMode.Input)

                If Not EOF(1) Then
                    TextLine = LineInput(1)
                End If

                If Not EOF(1) Then
                    LineCount = Val(LineInput(1))
                End If


                For Row = 0 To LineCount - 1
                    Line = ""
                    If Not EOF(1) Then
                        Line = LineInput(1)
                    End If
                    Where = InStr(1, Line, ",", CompareMethod.Text)
                    If Where > 1 Then
                        DataGridView2.Rows(Row).Cells(0).Value = Microsoft.VisualBasic.Left(Line, Where - 1).Trim()
                        Line = Microsoft.VisualBasic.Right(Line, Line.Length - Where).Trim()
                    End If

                    Where = InStr(1, Line, ",", CompareMethod.Text)
                    If Where > 0 Then
                        DataGridView2.Rows(Row).Cells(2).Value = Microsoft.VisualBasic.Left(Line, Where - 1).Trim()
                        Line = Microsoft.VisualBasic.Right(Line, Line.Length - Where).Trim()
                    End If
                    DataGridView2.Rows(Row).Cells(2).Tag = Line
                Next

                FileClose(1)
            End If
        Catch ex As Exception
            FileClose(1)
        End Try
    End Sub

    ''' <summary>
    ''' Same file format as btnSave_Click, written from the second grid, including its Spare rows.
    ''' </summary>
    Private Sub btnSaveNoiseFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveNoiseFile.Click
        ' Save Noise sounds grid
        Dim Row As Integer
        Dim GridSaveDialog As New SaveFileDialog


        GridSaveDialog.InitialDirectory = My.Settings.SoundGridDir

        GridSaveDialog.Filter = "SoundsGrid | *.SGR"
        GridSaveDialog.FileName = ""

        GridSaveDialog.ShowDialog()
        Try
            If GridSaveDialog.FileName <> "" Then

                FileOpen(1, GridSaveDialog.FileName, OpenMode.Output)
                PrintLine(1, Application.ProductVersion & " #Sound Filenames File")
                PrintLine(1, DataGridView2.RowCount - 1)

                For Row = 0 To DataGridView2.RowCount - 2
                    PrintLine(1, DataGridView2.Rows(Row).Cells(0).Value & "," & DataGridView2.Rows(Row).Cells(2).Value & "," & DataGridView2.Rows(Row).Cells(2).Tag)
                Next

                FileClose(1)

                ' Save the directory the user selected in your Settings		
                'Need to strip off the file name before saving
                My.Settings.SoundGridDir = System.IO.Path.GetDirectoryName(GridSaveDialog.FileName)
                My.Settings.Save()
            End If
        Catch e2 As Exception
            ' Let the user know what went wrong.
            MsgBox("SoundGrid Save: " & e2.Message, MsgBoxStyle.Critical, "Error ")

        End Try


    End Sub

    ''' <summary>
    ''' Reloads the first grid without a dialog, from the path saved by the last btnLoad_Click. A
    ''' missing or empty path makes FileOpen throw, and the grid is left as it was.
    ''' </summary>
    Private Sub LoadNumbers()

        ' Load All sounds grid
        Dim Line, TextLine As String
        Dim Where As Integer
        Dim Row As Integer
        Dim LineCount As Integer

        Try


            ' The shared dialog's FileName is set here but only read back for FileOpen. The dialog
            ' is not shown.
            OpenFileDialog1.FileName = My.Settings.Numbers


            FileOpen(1, OpenFileDialog1.FileName, OpenMode.Input)


            If Not EOF(1) Then
                TextLine = LineInput(1)
            End If


            If Not EOF(1) Then
                LineCount = Val(LineInput(1))
            End If


            For Row = 0 To LineCount - 1
                Line = ""
                If Not EOF(1) Then
                    Line = LineInput(1)
                End If

                Where = InStr(1, Line, ",", CompareMethod.Text)
                If Where > 1 Then
                    DataGridView1.Rows(Row).Cells(0).Value = Microsoft.VisualBasic.Left(Line, Where - 1).Trim()
                    Line = Microsoft.VisualBasic.Right(Line, Line.Length - Where).Trim()
                End If

                Where = InStr(1, Line, ",", CompareMethod.Text)
                If Where > 0 Then
                    DataGridView1.Rows(Row).Cells(2).Value = Microsoft.VisualBasic.Left(Line, Where - 1).Trim()
                    Line = Microsoft.VisualBasic.Right(Line, Line.Length - Where).Trim()
                End If
                DataGridView1.Rows(Row).Cells(2).Tag = Line
            Next

            FileClose(1)


        Catch ex As Exception
            FileClose(1)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the second grid from the path saved by the last btnLoadNoises_Click. It follows the
    ''' same rules as LoadNumbers.
    ''' </summary>
    Private Sub LoadNoises()
        ' Load noise sounds grid
        Dim Line, TextLine As String
        Dim Where As Integer
        Dim Row As Integer
        Dim LineCount As Integer

        Try
            OpenFileDialog1.FileName = My.Settings.Rewards

            FileOpen(1, OpenFileDialog1.FileName, OpenMode.Input)

            If Not EOF(1) Then
                TextLine = LineInput(1)
            End If

            If Not EOF(1) Then
                LineCount = Val(LineInput(1))
            End If


            For Row = 0 To LineCount - 1
                Line = ""
                If Not EOF(1) Then
                    Line = LineInput(1)
                End If
                Where = InStr(1, Line, ",", CompareMethod.Text)
                If Where > 1 Then
                    DataGridView2.Rows(Row).Cells(0).Value = Microsoft.VisualBasic.Left(Line, Where - 1).Trim()
                    Line = Microsoft.VisualBasic.Right(Line, Line.Length - Where).Trim()
                End If

                Where = InStr(1, Line, ",", CompareMethod.Text)
                If Where > 0 Then
                    DataGridView2.Rows(Row).Cells(2).Value = Microsoft.VisualBasic.Left(Line, Where - 1).Trim()
                    Line = Microsoft.VisualBasic.Right(Line, Line.Length - Where).Trim()
                End If
                DataGridView2.Rows(Row).Cells(2).Tag = Line
            Next

            FileClose(1)

        Catch ex As Exception
            FileClose(1)
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Sends sound indices 171 to 176 from second-grid rows 0 to 5.
        DownloadData(171, 176, "Small", 0)
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Sends indices 177 to 184 from rows 6 to 13, which are the Reward entries.
        DownloadData(177, 184, "Small", 6)
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Sends indices 195 to 202 from rows 24 to 31, the same flash area that CustomUpload
        ' writes.
        DownloadData(195, 202, "Small", 24)
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        ' Sends indices 187 to 194 from rows 16 to 23, which are the Notes entries.
        DownloadData(187, 194, "Small", 16)
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        ' Runs the four Small groups one after another. Each call closes the port when it ends,
        ' and the next one reopens it.
        DownloadData(171, 176, "Small", 0)
        DownloadData(177, 184, "Small", 6)
        DownloadData(187, 194, "Small", 16)
        DownloadData(195, 202, "Small", 24)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Each Big button sends one 16-entry language block; this one sends rows and indices 0 to
        ' 15.
        DownloadData(0, 15, "Big", 0)

    End Sub
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        DownloadData(16, 31, "Big", 16)

    End Sub
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        DownloadData(32, 47, "Big", 32)
    End Sub
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click

        DownloadData(48, 63, "Big", 48)
    End Sub
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        DownloadData(64, 79, "Big", 64)

    End Sub
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        ' Sends all 80 first-grid rows to indices 0 to 79 in one call.
        DownloadData(0, 80 - 1, "Big", 0)
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        ' Sends the whole first grid, then all four Small groups: 80 + 28 sounds. Second-grid rows
        ' 14 and 15 are not sent.
        DownloadData(0, 80 - 1, "Big", 0)
        DownloadData(171, 176, "Small", 0)
        DownloadData(177, 184, "Small", 6)
        DownloadData(187, 194, "Small", 16)
        DownloadData(195, 202, "Small", 24)
    End Sub

    ''' <summary>
    ''' Selecting the second tab asks for an access code. On a match the form widens and both grids
    ''' are reloaded from the files last loaded; otherwise the first tab is shown again. Any other
    ''' tab restores the narrow layout.
    ''' </summary>
    Private Sub TabControl1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.Click
        Dim Message, DefaultValue, AccessCode As String
        If TabControl1.SelectedIndex = 1 Then
            Message = "Please enter access code"
            DefaultValue = ""
            AccessCode = InputBox(Message, DefaultValue)

            If AccessCode = "2915" Then
                TabControl1.SelectedIndex = 1
                ' 728 + 80 + 40 = 848, the same height as the narrow layout, so only the widths
                ' and the indicator position change.
                Me.Height = 728 + 80 + 40
                Me.Width = 1395
                TabControl1.Height = 722
                TabControl1.Width = 1296
                WiFiSymbol.Location = New Point(1324, 722 + 16)
                ' The grids are refreshed from saved paths each time the tab is unlocked, so
                ' unsaved edits made on this tab are replaced.
                LoadNumbers()
                LoadNoises()
            Else
                MsgBox("Incorrect access code", MsgBoxStyle.Critical, "Access code")
                ' Returns to the first tab so the protected controls are not left showing.
                TabControl1.SelectedIndex = 0
            End If
        Else
            Me.Height = 848
            Me.Width = 588
            TabControl1.Height = 722
            TabControl1.Width = 471
            WiFiSymbol.Location = New Point(508, 694)
        End If
    End Sub

    Private Sub CustomUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustomUpload.Click
        ' Sends third-grid rows 0 to 7 to indices 195 to 202. Button4 writes the same indices from
        ' the second grid, so the download run last decides what those sounds hold.
        DownloadData(195, 202, "Custom", 0)
    End Sub

    ''' <summary>
    ''' Works like the other grids' browse handlers, but fills the third grid used by CustomUpload.
    ''' </summary>
    Private Sub DataGridView3_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView3.CellContentClick
        With OpenFileDialog1
            .InitialDirectory = My.Settings.SoundDir
            .Filter = "snd files (*.snd)|*.snd|All files (*.*)|*.*"
            .FilterIndex = My.Settings.SoundFilter
        End With
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            DataGridView3.Rows(e.RowIndex).Cells(2).Tag = OpenFileDialog1.FileName
            DataGridView3.Rows(e.RowIndex).Cells(2).Value = OpenFileDialog1.SafeFileName
            My.Settings.SoundDir = System.IO.Path.GetDirectoryName(OpenFileDialog1.FileName)
            My.Settings.SoundFilter = OpenFileDialog1.FilterIndex
            My.Settings.Save()
        End If

    End Sub
End Class
