' Edits eight 16-byte harmonic records held in harm, saves them as a raw .register file, and keeps
' a device in step over a 9600-baud serial port. A 10 ms timer acts as a watchdog: when ser_time
' runs out it sends an ID request. sp_DataReceived then answers each fixed-length reply by
' choosing the next command from ser_st and from flags the UI sets (ser_ch, koral_tempo,
' ser_start, koral_download, koral_start). Setting ser_prg_en diverts that chain into
' download_ser, which uploads a hex program parsed into pl. Child windows show records, reports,
' koral text and keyword statistics.
Imports System.Drawing.Size, System.IO, System.IO.Ports
Imports System.Text.Encoding
Namespace register
''' <summary>
''' MDI parent form. Serial, file and window state lives in the public fields below and is shared by
''' the timer, the serial handler and the menu handlers.
''' </summary>
Public Class register
    ''' <summary>
    ''' ser_st is the step of the serial exchange: 0 is the ID reply, 1 the query reply, 2 and 3 the
    ''' two harmonic halves, 5 sound start, 6 a koral block, 7 play info, 10 koral start, 11 tempo,
    ''' and 100 and up the program upload. ser_time counts timer ticks left before the cycle
    ''' restarts. ser_ch asks for a harmonic upload and ser_start for a sound start.
    ''' </summary>
    Public ser_st As Integer, ser_time As Integer, ser_ok As Boolean, ser_f As Boolean, ser_ch As Boolean, ser_start As Boolean, ser_rep As Boolean
    ''' <summary>
    ''' ser_wr is the outgoing frame and ser_rd the received reply; the longest frame written is 69
    ''' bytes. pl holds the program as 24-bit words, one per element.
    ''' </summary>
    Public ser_wr(256) As Byte, ser_rd(256) As Byte, pl() As Integer
    ''' <summary>
    ''' ser_addr is the base address the device reports when programming starts. ser_prg_ct counts
    ''' the words already uploaded. ser_prg_en switches the serial chain into upload mode.
    ''' </summary>
    Public ser_addr As Integer, ser_id As String, ser_prg_en As Boolean, ser_prg_ct As Integer, ser_rec_st As Boolean, ser_rec_id As Boolean
    ''' <summary>
    ''' Scratch shared by the checksum code: ser_crc overwrites ser_j and ser_k, and ser_verify
    ''' overwrites ser_i and ser_k. The serial handler therefore uses ser_j (the reply length)
    ''' before building any checksum. ser_koral is the text sent in koral blocks, and ser_a is the
    ''' status text shown during upload.
    ''' </summary>
    Public ser_i As Integer, ser_j As Integer, ser_k As Integer, ser_l As Integer, ser_a As String, ser_koral As String

    ''' <summary>
    ''' Record i starts at i*16. In byte 1, bit 0 marks the record in use, bits 1 and 3 follow the
    ''' window's CheckBox1 and CheckBox2, and bit 2 marks unsaved changes. Bytes 0 and 6 are signed
    ''' bytes and byte 7 is a plain byte. The pairs 2-3, 4-5, 8-9, 10-11, 12-13 and 14-15 are
    ''' little-endian signed 16-bit values.
    ''' </summary>
    Public harm() As Byte 'harmonikus adatok
    ''' <summary>
    ''' Held True while windows are being built from stored bytes.
    ''' </summary>
    Public load_f As Boolean
    Public ser_com As String
    ''' <summary>
    ''' Last status word from the device. Its low byte is shown as active channels, bits 8-10 as
    ''' downloaded harmonics, and bit 13 as playing.
    ''' </summary>
    Public sound_f As Long
    ''' <summary>
    ''' play_addr is the device's current koral address and play_addr2 the end of the last
    ''' highlighted span; both are absolute, with the text starting at play_addr_start.
    ''' play_auto_start starts playback once a download ends.
    ''' </summary>
    Public play_addr As Integer, play_addr2 As Integer, play_addr_start As Integer, play_auto_start As Boolean
    ''' <summary>
    ''' Status from the play-info reply. Bit 16 marks a value that tmr_Tick has not yet shown.
    ''' </summary>
    Public play_flag As Long
    ''' <summary>
    ''' sound_ct counts ticks down to the next repeated start.
    ''' </summary>
    Public sound_time As Short, sound_num As Short, sound_ct As Short, sound_repeat As Short
    ''' <summary>
    ''' koral_download means blocks remain to be sent; koral_start means a start command is pending.
    ''' </summary>
    Public koral_ch, koral_download, koral_start As Boolean
    ''' <summary>
    ''' koral_addr is the offset in ser_koral of the block being sent. koral_tempo is the tempo
    ''' still to be sent, and 0 when none is pending.
    ''' </summary>
    Public koral_addr, koral_tempo As Integer
    ''' <summary>
    ''' stat_dir remembers the last folder scanned. stat_txt accumulates lines of the form
    ''' "key:count".
    ''' </summary>
    Public stat_dir As String, stat_txt As String

    ''' <summary>
    ''' Val turns non-numeric box text into 0, so a blank box is stored as 0.
    ''' </summary>
    Private Sub register_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'Save Windows State Before Closing
        My.Settings.win_left = Me.Left
        My.Settings.win_top = Me.Top
        My.Settings.win_width = Me.Width
        My.Settings.win_height = Me.Height
        'Save Settings
        My.Settings.time = Val(TextBox3.Text)
        My.Settings.f_sample = Val(TextBox1.Text)
        My.Settings.shift = Val(TextBox4.Text)
        My.Settings.repeat = Val(TextBox5.Text)
    End Sub

    ''' <summary>
    ''' Order matters: the port is chosen, harm is sized to 128 bytes before anything indexes it,
    ''' the port is opened, the timer started, and then the last file is reloaded.
    ''' </summary>
    Private Sub register_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If My.Settings.comport < 1 Then
            stcom_DropDownOpening(sender, e)
            ' Menu items are port names, and Mid from character 4 drops the 3-letter prefix, e.g.
            ' "COM3" gives 3. With no port on the machine comport stays 0 and no port is opened.
            If stcom.DropDownItems.Count > 0 Then My.Settings.comport = Val(Mid(stcom.DropDownItems(0).Text, 4))
        End If
        ReDim harm(127)
        RadioButton1.Checked = True
        ' Koral text is written on the device from this address, and play positions are measured
        ' from it.
        play_addr_start = &H2000
        ' ser_open needs both a port number and a remembered file name; without either, the port
        ' stays closed and tmr_Tick returns at once.
        ser_open()
        ser_ok = False : ser_id = ""
        ser_time = 10
        ' With 10 ms ticks, a ser_time of 10 allows about ten ticks for a reply before the cycle
        ' restarts.
        tmr.Interval = 10
        tmr.Enabled = True
        tmr.Start()
        ' Restores the window only when all four stored values are positive, so a first run with
        ' zero settings keeps the designer size.
        If My.Settings.win_top > 0 And My.Settings.win_left > 0 And My.Settings.win_width > 0 And My.Settings.win_height > 0 Then
            Me.Left = My.Settings.win_left
            Me.Top = My.Settings.win_top
            Me.Width = My.Settings.win_width
            Me.Height = My.Settings.win_height
        End If
        load_f = True
        fileload()
        load_f = False
        ser_ch = True
        ser_start = False
        koral_download = False
        koral_start = False
        ' The sample rate box is disabled and ends up at "1000" right after the stored value is
        ' written into it; filter() reads this box.
        TextBox1.Enabled = False
        TextBox1.Text = Format(My.Settings.f_sample, "")
        TextBox1.Text = "1000"
        TextBox3.Text = Format(My.Settings.time, "")
        TextBox4.Text = Format(My.Settings.shift, "")
        TextBox5.Text = Format(My.Settings.repeat, "")
    End Sub

    ''' <summary>
    ''' Takes the first of the eight records whose in-use bit is clear. When all eight are in use,
    ''' only the message is shown.
    ''' </summary>
    Private Sub ShowNewForm(ByVal sender As Object, ByVal e As EventArgs) Handles NewToolStripMenuItem.Click, NewToolStripButton.Click
        For i = 0 To 7
            If (harm(i * 16 + 1) And 1) = 0 Then
                newharm(i, 0) : Exit Sub
            End If
        Next
        MsgBox("MAximum 8 harmonikust lehet beállítani!", MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Record 0 must be in use. It is copied whole, flags included, into the first free slot from 1
    ''' to 7, and the new window is filled from the copied bytes.
    ''' </summary>
    Private Sub HarmonikusMásolásaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HarmonikusMásolásaToolStripMenuItem.Click, ToolStripButton2.Click
        Dim i, j As Integer
        If (harm(1) And 1) = 0 Then
            MsgBox("Nincs 0.harmonikus", MsgBoxStyle.Exclamation)
        Else
            For i = 1 To 7
                If (harm(i * 16 + 1) And 1) = 0 Then
                    For j = 0 To 15
                        harm(i * 16 + j) = harm(j)
                    Next
                    load_f = True : newharm(i, 1) : load_f = False
                    Me.LayoutMdi(MdiLayout.Cascade) : Exit Sub
                End If
            Next
            MsgBox("MAximum 8 harmonikust lehet beállítani!", MsgBoxStyle.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' f = 0 clears record i and sets flag byte 3 (in use plus bit 1); f = 1 fills the window's
    ''' controls from the stored bytes. Str gives a leading space, so the title reads like "
    ''' 2.harmonikus".
    ''' </summary>
    Private Sub newharm(i As Integer, f As Integer)
        Dim harm_form As New register_h
        harm_form.Height = 200
        harm_form.MdiParent = Me
        With harm_form
            Dim j, a As Integer
            .Text = Str(i) + ".harmonikus"
            Select Case f
                Case 0
                    For j = 0 To 15
                        harm(i * 16 + j) = 0
                    Next
                    harm(i * 16 + 1) = 3 'default
                    .CheckBox1.Checked = True : .CheckBox2.Checked = True
                Case 1
                    ' The 14th character of each NumericUpDown name is a digit j that picks the
                    ' field. For j = 2, 3 and 5-8 it reads the 16-bit pair at offset (j-1)*2; for
                    ' j = 1 and 4 a signed byte at offset 0 or 6; for j = 9 byte 7. Example: j = 3
                    ' reads bytes 4 and 5.
                    For Each C As Object In .GroupBox1.Controls
                        If TypeName(C) = "NumericUpDown" Then
                            j = Val(Mid(C.Name, 14, 1))
                            Select Case j
                                Case 2, 3, 5, 6, 7, 8
                                    a = harm(i * 16 + (j - 1) * 2)
                                    a = a + harm((i * 16 + (j - 1) * 2 + 1)) * 256
                                    ' Sign extension. Bytes &H34 and &HFF give 65332, and Or
                                    ' &HFFFF0000 turns that into -204.
                                    If a > 32767 Then a = a Or &HFFFF0000
                                    C.Value = a
                                Case 1, 4
                                    a = harm(i * 16 + (j - 1) * 2)
                                    ' A byte of 200 becomes -56.
                                    If a > 127 Then a = a - 256
                                    C.Value = a
                                Case 9
                                    C.Value = harm(i * 16 + 7)
                            End Select
                        End If
                    Next
                    ' Any nonzero masked bit converts to Checked = True.
                    .CheckBox1.Checked = harm(i * 16 + 1) And &H2
                    .CheckBox2.Checked = harm(i * 16 + 1) And &H8
            End Select
        End With
        harm_form.Show()
    End Sub

    Private Sub OpenFile(ByVal sender As Object, ByVal e As EventArgs) Handles OpenToolStripMenuItem.Click, OpenToolStripButton.Click
        Dim OpenFileDialog As New OpenFileDialog()
        ' modify(1) reports any record still flagged as changed.
        If modify(1) Then
            If MsgBox("A módosításokat nem mentette el. Biztosan folytatja?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        End If
        OpenFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        OpenFileDialog.Filter = "Regiszter Files (*.register)|*.register|All Files (*.*)|*.*"
        If OpenFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' The stored name is used by later saves and by ser_open.
            My.Settings.f_name = OpenFileDialog.FileName
            fileload()
        End If
    End Sub

    ''' <summary>
    ''' With no name yet this falls through to Save As. The changed bits are cleared before writing,
    ''' so the file holds them clear.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click, SaveToolStripButton.Click
        If My.Settings.f_name = "" Then
            SaveAsToolStripMenuItem_Click(sender, e)
        Else
            modify(0)
            ' Writes the whole of harm, replacing the file's contents.
            My.Computer.FileSystem.WriteAllBytes(My.Settings.f_name, harm, False)
        End If
    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveAsToolStripMenuItem.Click
        Dim SaveFileDialog As New SaveFileDialog()
        SaveFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        SaveFileDialog.FileName = My.Settings.f_name
        SaveFileDialog.Filter = "Regiszter Files (*.register)|*.register|All Files (*.*)|*.*"
        If SaveFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            My.Settings.f_name = SaveFileDialog.FileName
            modify(0)
            My.Computer.FileSystem.WriteAllBytes(My.Settings.f_name, harm, False)
            Me.Text = "Regiszterteszt: " + My.Settings.f_name
        End If
    End Sub

    ''' <summary>
    ''' With f = 0, clears bit 2 in all eight flag bytes (&amp;HFB keeps the other bits). With f =
    ''' 1, returns True as soon as one record has bit 2 set. Any other f returns False.
    ''' </summary>
    Function modify(f As Integer) As Boolean
        Dim i As Short
        'True if modification on
        modify = False
        For i = 0 To 7
            Select Case f
                Case 0
                    harm(i * 16 + 1) = harm(i * 16 + 1) And &HFB
                Case 1
                    If harm(i * 16 + 1) And 4 Then modify = True : Exit For
            End Select
        Next
    End Function

    ''' <summary>
    ''' A missing file leaves everything unchanged. Otherwise it closes all child windows, replaces
    ''' harm with the file bytes, and opens a window for each in-use record. It then clears the
    ''' changed bits and sets ser_ch, so the next query reply uploads the records.
    ''' </summary>
    Sub fileload()
        If My.Computer.FileSystem.FileExists(My.Settings.f_name) Then
            For Each ChildFrm As Form In Me.MdiChildren
                ChildFrm.Close()
            Next
            Dim i As Integer
            For i = 0 To 127 : harm(i) = 0 : Next
            ' harm takes the file's length. The loops here and elsewhere index up to byte 127, so
            ' a shorter file is padded with empty records.
            harm = My.Computer.FileSystem.ReadAllBytes(My.Settings.f_name)
            If harm.Length < 128 Then ReDim Preserve harm(127)
            Me.Text = "Regiszterteszt: " + My.Settings.f_name
            For i = 0 To 7
                If harm(i * 16 + 1) And 1 Then
                    load_f = True : newharm(i, 1) : load_f = False
                End If
            Next
            ' Runs after the windows are built, so the loaded state counts as unchanged.
            modify(0)
            Me.LayoutMdi(MdiLayout.Cascade)
            ser_ch = True
        End If
    End Sub

    Private Sub ExitToolsStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' Item text such as "COM5" gives 5. ser_open closes the current port before opening the new
    ''' one.
    ''' </summary>
    Private Sub stcom_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles stcom.DropDownItemClicked
        My.Settings.comport = Val(Mid(e.ClickedItem.Text, 4))
        ser_open()

    End Sub

    ''' <summary>
    ''' The list is rebuilt on each opening from the ports present at that moment.
    ''' </summary>
    Private Sub stcom_DropDownOpening(sender As Object, e As EventArgs) Handles stcom.DropDownOpening
        Dim i As String
        stcom.DropDownItems.Clear()
        For Each i In My.Computer.Ports.SerialPortNames
            stcom.DropDownItems.Add(i)
        Next
    End Sub
    ''' <summary>
    ''' Closes any open port, then opens the chosen one at 9600 baud, 8 data bits, no parity, one
    ''' stop bit, with DTR on and RTS off. Any failure shows the message and sets comport to 0, so
    ''' the port stays closed until one is picked again.
    ''' </summary>
    Private Sub ser_open()
        On Error GoTo parancs_hiba
        If sp.IsOpen Then sp.Close()
        If My.Settings.comport = 0 Then Exit Sub
        If My.Settings.f_name = "" Then Exit Sub
        With sp
            ' Format(5, "Com#0") gives "Com5".
            .PortName = Format(My.Settings.comport, "Com#0")
            .RtsEnable = False : .DtrEnable = True : .BaudRate = 9600 : .DataBits = 8 : .StopBits = StopBits.One : .Parity = Parity.None
            .ReceivedBytesThreshold = 1
            .ReadBufferSize = 512 : .WriteBufferSize = 512
            .Open()
        End With
        ' The first command goes out from tmr_Tick once ser_time reaches 0.
        ser_st = 0
        stcom.Text = Format(My.Settings.comport, "Com#0")
        sp.DiscardInBuffer()
        Exit Sub
parancs_hiba:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, "Portopen")
        My.Settings.comport = 0
    End Sub

    ''' <summary>
    ''' Refreshes the display from the last status. When the port is idle and the watchdog count has
    ''' run out, it restarts the serial cycle with an ID request.
    ''' </summary>
    Private Sub tmr_Tick(sender As Object, e As EventArgs) Handles tmr.Tick
        If sp.IsOpen = False Then Exit Sub

        If ser_f Then ser_f = False
        If ser_id <> "" Then sl.Text = ser_id : ser_id = ""

        'Koral ritmus
        If Button1.Text = "Stop" Then
            sound_ct -= 1
            If sound_ct < 0 Then
                sound_ct = sound_repeat
                ser_start = True
            End If
        End If

        ' Bit 13 of the status word chooses Button3's caption.
        If (sound_f And &H2000) = 0 Then
            Button3.Text = "Lejátszás"
        Else
            Button3.Text = "Stop"
        End If
        Label8.Text = "Aktív csat.:" + Format(sound_f And &HFF, "#0")
        ' Example: sound_f = &H2305 gives h = 3 downloaded harmonics and 5 active channels.
        Dim h As Integer = (sound_f And &H700) / 256
        Label9.Text = "Letöltött harm.:" + Format(h, "#0")

        ' When CheckBox1 is checked, a device count that differs from the number of harmonic
        ' windows triggers a re-upload.
        If CheckBox1.Checked Then
            Dim i As Integer = 0
            For Each ChildFrm As Form In Me.MdiChildren
                If ChildFrm.Name = "register_h" Then i += 1
            Next
            If h <> i Then ser_ch = True
        End If

        If koral_download Then
            koral_bar.Value = Int((100 * koral_addr) / Len(ser_koral))
        Else
            koral_bar.Value = 0
        End If

        'koral stop pos
        If (play_flag And &H10000) Then
            Dim kx As TextBox
            play_flag = play_flag And &HFFFF
            If play_addr2 <> play_addr Then
                ' A position behind the last one starts the span again from the start of the text.
                If play_addr < play_addr2 Then play_addr2 = play_addr_start
                For Each ChildFrm As Form In Me.MdiChildren
                    If ChildFrm.Name = "Koral" Then
                        kx = ChildFrm.Controls("kx")
                        ' Example: with start &H2000, play_addr2 &H2010 and play_addr &H2018, the
                        ' selection starts at 16 and is 8 long. Offsets outside 1 to &H7FFE leave
                        ' the selection as it was.
                        h = play_addr2 - play_addr_start
                        If h > 0 And h < &H7FFF Then kx.SelectionStart = h
                        h = play_addr - play_addr2
                        If h > 0 And h < &H7FFF Then kx.SelectionLength = h
                        play_addr2 = play_addr
                    End If
                Next
            End If
        End If

        ' Auto play, armed by Button4, waits until the last koral block has been acknowledged.
        If (koral_download = False) And play_auto_start Then
            play_auto_start = False
            koral_play()
        End If

        ' Nothing is timed until the output buffer has drained. In upload mode only the label is
        ' refreshed, and the watchdog count stands still.
        If sp.BytesToWrite > 0 Then Exit Sub
        If ser_prg_en Then
            download_time()
            Exit Sub
        End If

        'Other commands
        ser_time -= 1
        If ser_time > 0 Then Exit Sub
        ser_ok = False
        ' Clearing both buffers keeps stale bytes from counting toward the 12-byte ID reply.
        sp.DiscardOutBuffer()
        ser_wr(0) = 0 : ser_wr(1) = 0 : ser_wr(2) = 0 : ser_wr(3) = 0 : ser_wr(4) = 0 : ser_wr(5) = 0 : ser_wr(6) = 0 : ser_wr(7) = 0
        sp.DiscardInBuffer()
        sp.Write(ser_wr, 0, 8)
        ' Every command header is three bytes followed by ser_crc of them.
        ser_wr(0) = &HC0 : ser_wr(1) = 0 : ser_wr(2) = 0 : ser_wr(3) = ser_crc(0, 3)
        sp.ReceivedBytesThreshold = 12
        sp.Write(ser_wr, 0, 4)
        ser_time = 10 : ser_st = 0 : sl.Text = "instr"
    End Sub

    ''' <summary>
    ''' The one's complement of the low byte of the sum of ser_wr(s) to ser_wr(s+l-1). Example: the
    ''' header &amp;HC0, 0, 0 sums to 192, giving 63 (&amp;H3F).
    ''' </summary>
    Function ser_crc(s As Integer, l As Integer) As Byte
        ser_crc = 0
        ser_k = 0 : ser_j = 0        'CRC számítás
        For ser_j = s To s + l - 1
            ser_k = ser_k + ser_wr(ser_j)
        Next
        ser_crc = (Not ser_k) And &HFF
    End Function

    ''' <summary>
    ''' ReceivedBytesThreshold is set before each write to the expected reply length; this handler
    ''' reads exactly that many bytes and waits for another event if fewer are buffered. A reply
    ''' that fails ser_verify leaves ser_st unchanged, and the timer later restarts the cycle. Each
    ''' accepted reply sends the next command and sets its threshold, timeout and state.
    ''' </summary>
    Private Sub sp_DataReceived(sender As Object, e As System.IO.Ports.SerialDataReceivedEventArgs) Handles sp.DataReceived
        On Error GoTo sp_err
        ' ser_j keeps the reply length for the ser_verify calls below, which run before ser_crc
        ' overwrites it.
        ser_j = sp.ReceivedBytesThreshold
        ser_i = sp.BytesToRead
        If ser_i < ser_j Then Exit Sub
        sp.Read(ser_rd, 0, ser_j)
        On Error GoTo 0
        Select Case ser_st
            Case 0      'id bekérés
                ' The ID reply carries text in bytes 1 to n-2 and a checksum in its last byte.
                If ser_verify(1, ser_j - 2) Then Exit Sub
                ser_id = ""
                For ser_i = 1 To ser_j - 2
                    ser_id = ser_id + Chr(ser_rd(ser_i))
                Next
1:              ser_wr(0) = &H42 : ser_wr(1) = &H1E : ser_wr(2) = &H8 : ser_wr(3) = ser_crc(0, 3)
                sp.ReceivedBytesThreshold = 4
                sp.Write(ser_wr, 0, 4)
                ser_time = 10 : ser_st = 1
            Case 1      'lekérdezés válasz
                If ser_verify(1, ser_j - 2) Then Exit Sub
                ' The status word is little-endian in bytes 1 and 2.
                sound_f = ser_rd(1) + ser_rd(2) * 256
                ' Upload mode takes precedence over every pending request.
                If ser_prg_en Then
                    ser_st = 100
                    ser_wr(0) = &HFC : ser_wr(1) = 0 : ser_wr(2) = 0 : ser_wr(3) = ser_crc(0, 3)
                    sp.ReceivedBytesThreshold = 12
                    sp.Write(ser_wr, 0, 4)
                    ser_time = 5 : Exit Sub
                End If

                'send to slave
                If koral_tempo > 0 Then
                    ser_wr(0) = &H86 : ser_wr(1) = &HDA : ser_wr(2) = &H8 : ser_wr(3) = ser_crc(0, 3)
                    ' Example: tempo 60 gives 7500/60 = 125, so the data bytes are 60, 60, 125, 0,
                    ' 125, 0. Integer assignment rounds, so tempo 7 gives 1071.
                    ser_i = 7500 / koral_tempo
                    ser_wr(4) = koral_tempo : ser_wr(5) = ser_wr(4)
                    ser_wr(6) = ser_i And &HFF
                    ser_wr(7) = (ser_i And &HFF00) / 256
                    ser_wr(8) = ser_wr(6)
                    ser_wr(9) = ser_wr(7)
                    ser_wr(10) = ser_crc(4, 6)
                    sp.ReceivedBytesThreshold = 2
                    sp.Write(ser_wr, 0, 11)
                    ser_time = 20 : ser_st = 11 : Exit Sub
                End If

                If ser_ch Then
                    ' Sends the first 64 bytes of harm (records 0-3); state 2 sends the second
                    ' half.
                    ser_wr(0) = &H80 : ser_wr(1) = &H80 : ser_wr(2) = &HF : ser_wr(3) = ser_crc(0, 3)
                    For ser_i = 0 To 63
                        ser_wr(ser_i + 4) = harm(ser_i)
                    Next
                    ser_wr(68) = ser_crc(4, 64)
                    sp.ReceivedBytesThreshold = 2
                    sp.Write(ser_wr, 0, 69)
                    ser_time = 20 : ser_st = 2 : Exit Sub
                End If

                If ser_start Then
                    '8 byte adjon ki a slavenak a koralsebességből, a hangidőt adja
                    ser_wr(0) = &H86 : ser_wr(1) = &HDA : ser_wr(2) = &H8 : ser_wr(3) = ser_crc(0, 3)
                    ' Two frames go out in one write. The reply's four bytes echo the header and
                    ' data checksums of the first frame, then those of the second (ser_wr(14) and
                    ' ser_wr(19)).
                    ser_wr(4) = 60 : ser_wr(5) = 0
                    ser_wr(6) = 125 : ser_wr(7) = 0 : ser_wr(8) = 125 : ser_wr(9) = 0
                    ser_wr(10) = ser_crc(4, 6)
                    ser_wr(11) = &H84 : ser_wr(12) = &H1A : ser_wr(13) = &H8 : ser_wr(14) = ser_crc(11, 3)
                    ' sound_time is TextBox3 times 16, so 2.5 gives 40.
                    ser_wr(15) = sound_time And &HFF
                    ser_wr(16) = (sound_time And &HFF00) / 256
                    ser_wr(17) = sound_num And &HFF
                    ' Example: sound_num 3 is sent as the bytes 3 and &H80.
                    ser_wr(18) = ((sound_num And &HFF00) / 256) Or &H80
                    ser_wr(19) = ser_crc(15, 4)
                    sp.ReceivedBytesThreshold = 4
                    sp.Write(ser_wr, 0, 20)
                    ser_time = 20 : ser_st = 5 : Exit Sub
                End If

                If koral_download Then
0:                  ser_wr(0) = &H80 : ser_wr(1) = (play_addr_start + koral_addr) And &HFF : ser_wr(2) = ((play_addr_start + koral_addr) And &HFF00) / 256 : ser_wr(3) = ser_crc(0, 3)
                    ser_l = Len(ser_koral)
                    For ser_i = 0 To 63
                        ser_j = koral_addr + ser_i
                        ' Positions past the end of the text are sent as 0.
                        If ser_j >= ser_l Then
                            ser_k = &H0
                        Else
                            ser_k = Asc(Mid(ser_koral, ser_j + 1, 1))
                        End If
                        ser_wr(ser_i + 4) = ser_k
                    Next
                    ser_wr(68) = ser_crc(4, 64)
                    sp.ReceivedBytesThreshold = 2
                    sp.Write(ser_wr, 0, 69)
                    ser_time = 20 : ser_st = 6 : Exit Sub
                End If

                If koral_start Then
                    ' One data byte of 2 follows the header; the reply is 2 bytes.
                    ser_wr(0) = &H81 : ser_wr(1) = &H46 : ser_wr(2) = &H9 : ser_wr(3) = ser_crc(0, 3)
                    ser_wr(4) = 2 : ser_wr(5) = ser_crc(4, 1)
                    sp.ReceivedBytesThreshold = 2
                    sp.Write(ser_wr, 0, 6)
                    ser_time = 10 : ser_st = 10 : Exit Sub
                End If
                ' While the device reports playing, the play position is polled after every query.
                If sound_f And &H2000 Then
                    'import play data
                    ser_wr(0) = &H44 : ser_wr(1) = &HE2 : ser_wr(2) = &H8 : ser_wr(3) = ser_crc(0, 3)
                    sp.ReceivedBytesThreshold = 6
                    sp.Write(ser_wr, 0, 4)
                    ser_time = 10 : ser_st = 7 : Exit Sub
                End If
                ' Nothing is pending, so the query is sent again.
                GoTo 1

            ' The first half was acknowledged, so records 4-7 follow.
            Case 2      '64 byte harmonikus adat utáni vizsgálat
                If ser_verify(2, 64 + 4) Then Exit Sub
                ser_wr(0) = &H80 : ser_wr(1) = &HC0 : ser_wr(2) = &HF : ser_wr(3) = ser_crc(0, 3)
                For ser_i = 0 To 63
                    ser_wr(ser_i + 4) = harm(ser_i + 64)
                Next
                ser_wr(68) = ser_crc(4, 64)
                sp.ReceivedBytesThreshold = 2
                sp.Write(ser_wr, 0, 69)
                ser_time = 20 : ser_st = 3
            Case 3      '64byte összeállítva
                If ser_verify(2, 64 + 4) Then Exit Sub
                ' ser_ch is cleared only after both halves are acknowledged. A failed
                ' acknowledgement keeps it set, and the watchdog restart repeats the upload from
                ' the first half.
                ser_ch = False
                GoTo 1
            Case 5      'start
                If ser_verify(2, 10) Then Exit Sub
                ' If the second frame's echoes don't match, nothing is sent; ser_start stays set,
                ' and the start is sent again after the watchdog restart.
                If ser_wr(14) = ser_rd(2) And ser_wr(19) = ser_rd(3) Then
                    ser_start = False : GoTo 1
                End If
            Case 6      'koral download
                If ser_verify(2, 64 + 4) Then Exit Sub
                ' The download stops once the next offset passes the text length, so tmr_Tick never
                ' sees the offset past it. Example: 104 characters go in blocks at 0 and 64, and
                ' after 128 the download ends.
                If koral_addr + 64 > Len(ser_koral) Then
                    koral_download = False : GoTo 1
                Else
                    ' The next block is sent at once, without a query in between.
                    koral_addr += 64 : GoTo 0
                End If
            Case 7      'lejátszás info
                If ser_verify(1, ser_j - 2) Then Exit Sub
                ' The 6-byte reply holds the flag word in bytes 1-2 and the address in bytes 3-4.
                ' Bit 16 is added to mark the value as fresh for tmr_Tick.
                play_flag = ser_rd(1) + ser_rd(2) * 256 + &H10000
                play_addr = (ser_rd(3) + ser_rd(4) * 256)
                GoTo 1
            Case 10      'koral start után
                If ser_verify(2, 5) Then Exit Sub
                koral_start = False : GoTo 1

            Case 11      'start tempó után
                If ser_verify(2, 10) Then Exit Sub
                ' The tempo is sent once per change; 0 means nothing is pending. A tempo set while
                ' this acknowledgement was on its way stays pending.
                If koral_tempo = ser_wr(4) Then koral_tempo = 0
                GoTo 1
            ' All states from 100 up are handled by download_ser.
            Case Is > 99    'feltöltés alatti parancsok
                download_ser()

        End Select
        Exit Sub

sp_err:
        ' A read failure sets ser_time to 0, so the next tick restarts the cycle from the ID
        ' request.
        ser_time = 0 : ser_st = 0
    End Sub

    ''' <summary>
    ''' Returns True when the reply does not match. For f = 1, byte 0 must echo the command
    ''' checksum, and the complemented sum of bytes 1 to l must equal byte l+1. For f = 2, byte 0
    ''' must echo the header checksum and byte 1 must equal ser_wr(l), the data checksum just sent
    ''' (index 68 for a 64-byte block, 10 for the tempo frame, 5 for the one-byte start). Any other
    ''' f fails.
    ''' </summary>
    Function ser_verify(f As Integer, l As Integer) As Boolean
        ser_verify = False
        Select Case f
            Case 0
                If ser_wr(3) <> ser_rd(0) Then GoTo hiba

            Case 1      'id és lekérdezés CRC képzése
                If ser_wr(3) <> ser_rd(0) Then ser_verify = True : Exit Function
                ser_k = 0
                For ser_i = 1 To l
                    ser_k = ser_k + ser_rd(ser_i)
                Next
                ser_k = (Not ser_k) And &HFF
                ' After the loop ser_i is l+1, the index of the reply's checksum byte.
                If ser_k <> ser_rd(ser_i) Then GoTo hiba

            Case 2      'harmonikus adat
                If ser_wr(3) <> ser_rd(0) Then GoTo hiba
                If ser_wr(l) <> ser_rd(1) Then GoTo hiba
            Case Else
                GoTo hiba
        End Select
        Exit Function

hiba:   ser_verify = True
    End Function

    Private Sub TextBox2_TextChanged(sender As Object, e As EventArgs) Handles TextBox2.TextChanged
        filter()
    End Sub

    ''' <summary>
    ''' e = 1/tan(pi * fc/fs), where fs is TextBox1 and fc is TextBox2. Both branches share b; d
    ''' depends on RadioButton1. The results are scaled by 32767. Example: fs 1000 and fc 250 give e
    ''' = 1, b = 0, and d = 0.5, shown as 16383.5 when checked and -16383.5 otherwise.
    ''' </summary>
    Private Sub filter()
        Dim a, d, e As Single
        Dim b, c As Single
        a = Val(TextBox1.Text)
        c = Val(TextBox2.Text)
        e = 1 / Math.Tan(Math.PI * c / a)
        If RadioButton1.Checked = False Then
            d = -e / (1 + e) : b = (1 - e) / (1 + e)
        Else
            If RadioButton1.Checked Then
                d = (1 / (1 + e)) : b = (1 - e) / (1 + e)
            End If
        End If
        d = 32767 * d : b = 32767 * b
        Label3.Text = "D0=" + Str(d) : Label4.Text = "C0=" + Str(b)
    End Sub

    Private Sub RadioButton1_Click(sender As Object, e As EventArgs) Handles RadioButton1.Click, RadioButton2.Click
        filter()
    End Sub

    ''' <summary>
    ''' Redraws the picture boxes in every child window, then rebuilds the report text.
    ''' </summary>
    Private Sub TextBox3_TextChanged(sender As Object, e As EventArgs) Handles TextBox3.TextChanged
        For Each ChildFrm As Form In Me.MdiChildren
            For Each C As Control In ChildFrm.Controls
                If TypeName(C) = "PictureBox" Then
                    C.Refresh()
                End If
            Next
        Next
        report()
    End Sub

    ''' <summary>
    ''' "Indítás" reads the boxes and requests one start. A repeat value above 0 also enters
    ''' repeating mode, counted in tmr_Tick, until the caption is clicked as "Stop". Example:
    ''' TextBox5 1.5 gives 150 ticks between starts.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Select Case (Button1.Text)
            Case "Indítás"
                sound_repeat = Val(TextBox5.Text) * 100
                sound_time = Int(Val(TextBox3.Text) * 16)
                sound_num = Val(TextBox4.Text)
                ser_start = True
                If sound_repeat > 0 Then
                    Button1.Text = "Stop"
                    sound_ct = sound_repeat
                End If
            Case "Stop"
                Button1.Text = "Indítás"
        End Select
    End Sub


    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles LeírásKészítéseToolStripMenuItem.Click, ToolStripButton1.Click

        ' Only one Report window exists; a second click just focuses it.
        For Each ChildFrm As Form In Me.MdiChildren
            If ChildFrm.Name = "Report" Then
                ChildFrm.Focus() : Exit Sub
            End If
        Next
        Dim rep_form As New Form
        Dim rx As TextBox
        rep_form.Name = "Report"
        rep_form.Width = 800 : rep_form.Height = 150
        rep_form.Text = "Report"
        rep_form.MdiParent = Me
        rep_form.Icon = Me.Icon

        With rep_form
            rx = New TextBox
            rx.Name = "rx"
            rx.Multiline = True
            rx.Dock = DockStyle.Fill
            rx.ShortcutsEnabled = True
            .Controls.Add(rx)
            rep_form.Show()
            report()
        End With
    End Sub

    ''' <summary>
    ''' Writes one text line per in-use record, with each field decoded as the record layout above
    ''' describes, into the Report window's box.
    ''' </summary>
    Sub report()
        Dim t As String = ".register=" + vbCrLf
        Dim v, i As Integer
        v = 0
        For i = 0 To 7
            If harm(i * 16 + 1) And 1 Then
                ' Bits 1 and 3 of the flag byte print as 0 or 1.
                t = t + "state=" + Format((harm(i * 16 + 1) And 2) / 2, "0") + ",audio=" + Format((harm(i * 16 + 1) And 8) / 8, "0")
                ' a_ampl and s_ampl are signed bytes, as in the harmonic window.
                v = harm(i * 16 + 0)
                If v > 127 Then v = v - 256
                t = t + ",octav=" + Format(harm(i * 16 + 7), "") + ",a_ampl=" + Format(v, "") + ","
                v = harm(i * 16 + 2)
                v = v + harm(i * 16 + 3) * 256
                If v > &H7FFF Then v = v Or &HFFFF0000
                t = t + "d0_a=" + Format(v, "") + ","
                v = harm(i * 16 + 4)
                v = v + harm(i * 16 + 5) * 256
                If v > &H7FFF Then v = v Or &HFFFF0000
                t = t + "c0_a=" + Format(v, "") + ","
                v = harm(i * 16 + 6)
                If v > 127 Then v = v - 256
                t = t + "s_ampl=" + Format(v, "#") + ","
                v = harm(i * 16 + 8)
                v = v + harm(i * 16 + 9) * 256
                If v > &H7FFF Then v = v Or &HFFFF0000
                t = t + "d0_d=" + Format(v, "") + ","
                v = harm(i * 16 + 10)
                v = v + harm(i * 16 + 11) * 256
                If v > &H7FFF Then v = v Or &HFFFF0000
                t = t + "c0_d=" + Format(v, "") + ","
                v = harm(i * 16 + 12)
                v = v + harm(i * 16 + 13) * 256
                If v > &H7FFF Then v = v Or &HFFFF0000
                t = t + "d0_r=" + Format(v, "") + ","
                v = harm(i * 16 + 14)
                v = v + harm(i * 16 + 15) * 256
                If v > &H7FFF Then v = v Or &HFFFF0000
                t = t + "c0_r=" + Format(v, "") + vbCrLf
            End If
        Next

        For Each ChildFrm As Form In Me.MdiChildren
            ' Finds the window by its title, which is also "Report".
            If ChildFrm.Text = "Report" Then
                Dim rx As TextBox
                rx = ChildFrm.Controls("rx")
                rx.Text = t
            End If
        Next
        ser_rep = False
        Exit Sub

    End Sub

    Private Sub ToolStripButton1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ToolStripButton1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then Call reporthex()
    End Sub

    ''' <summary>
    ''' Writes each in-use record as eight 16-bit words in hex after a ".pword" prefix.
    ''' </summary>
    Sub reporthex()
        Dim t As String = ""
        Dim v, i As Integer, j As Integer
        v = 0
        For i = 0 To 7
            If harm(i * 16 + 1) And 1 Then
                t = t + vbTab + vbTab + ".pword" + vbTab
                For j = 0 To 7
                    v = harm(i * 16 + j * 2)
                    v = v + harm(i * 16 + j * 2 + 1) * 256
                    If v > &H7FFF Then v = v Or &HFFFF0000
                    ' Example: -204 gives Hex "FFFFFF34", and the last four digits "FF34" are
                    ' kept; 5 gives "0005".
                    t = t + "0x" + Strings.Right("0000" + Hex(v), 4)
                    If j < 7 Then t = t + "," Else t = t + vbCrLf
                Next
            End If
        Next

        For Each ChildFrm As Form In Me.MdiChildren
            If ChildFrm.Name = "Report" Then
                Dim rx As TextBox
                rx = ChildFrm.Controls("rx")
                rx.Text = t
                ChildFrm.Focus()
            End If
        Next

    End Sub

    Private Sub b_koral_Click(sender As Object, e As EventArgs) Handles b_koral.Click
        ' Only one Koral window exists; a second click just focuses it.
        For Each ChildFrm As Form In Me.MdiChildren
            If ChildFrm.Name = "Koral" Then
                ChildFrm.Focus() : Exit Sub
            End If
        Next
        Dim OpenFileDialog As New OpenFileDialog()
        Dim koral_form As Form
        Dim kx As TextBox

        If koral_ch Then
            If MsgBox("A Korál módosításokat nem mentette el. Biztosan folytatja?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        End If
        OpenFileDialog.Filter = "Text Files (*.txt)|*.txt|All Files (*.*)|*.*"
        If OpenFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            koral_form = New Form
            koral_form.Name = "Koral"
            koral_form.Width = 1000 : koral_form.Height = 300
            koral_form.Text = "Koral:" + OpenFileDialog.FileName
            koral_form.MdiParent = Me
            koral_form.Icon = Me.Icon

            With koral_form
                kx = New TextBox
                kx.Name = "kx"
                kx.Multiline = True
                kx.Dock = DockStyle.Fill
                kx.ScrollBars = ScrollBars.Vertical
                kx.Font = New Font("Microsoft Sans Serif", 16, FontStyle.Regular)
                kx.ShortcutsEnabled = True
                .Controls.Add(kx)
                ' The closing handler asks before discarding edited text.
                AddHandler .FormClosing, AddressOf Me.koral_closing
                ' Read with the system's default code page; saving uses the same encoding.
                kx.Text = My.Computer.FileSystem.ReadAllText(OpenFileDialog.FileName, System.Text.Encoding.Default)
                koral_form.Show() : koral_ch = False
                kx.SelectionLength = 0 : kx.Modified = False
            End With
        End If

    End Sub

    ''' <summary>
    ''' Setting Cancel keeps the Koral window open when the user declines.
    ''' </summary>
    Sub koral_closing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs)
        Dim kx As TextBox = sender.controls.item("kx")
        If kx.Modified Then
            If MsgBox("A koral szövege megváltozott!" + vbCrLf + "Biztosan kilép?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub s_koral_Click(sender As Object, e As EventArgs) Handles s_koral.Click
        Dim kx As TextBox
        For Each ChildFrm As Form In Me.MdiChildren
            If ChildFrm.Name = "Koral" Then
                kx = ChildFrm.Controls("kx")
                Dim SaveFileDialog As New SaveFileDialog()
                ' Mid from character 7 drops the "Koral:" title prefix.
                SaveFileDialog.FileName = Mid(ChildFrm.Text, 7)
                SaveFileDialog.OverwritePrompt = False
                SaveFileDialog.Filter = "Text Files (*.txt)|*.txt|All Files (*.*)|*.*"
                If SaveFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    My.Computer.FileSystem.WriteAllText(SaveFileDialog.FileName, kx.Text, False, System.Text.Encoding.Default)
                    ChildFrm.Text = "Koral:" + SaveFileDialog.FileName
                    kx.Modified = False
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sends the whole text plus four zero bytes from offset 0. The blocks go out on the following
    ''' query replies.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        For Each ChildFrm As Form In Me.MdiChildren
            If ChildFrm.Name = "Koral" Then
                ser_koral = ChildFrm.Controls("kx").Text + Chr(0) + Chr(0) + Chr(0) + Chr(0)
                koral_addr = 0
                play_auto_start = False
                koral_download = True
            End If
        Next
    End Sub


    Private Sub Button3_Click(sender As Object, e As System.EventArgs) Handles Button3.Click
        koral_play()
    End Sub

    Sub koral_play()
        For Each ChildFrm As Form In Me.MdiChildren
            If ChildFrm.Name = "Koral" Then
                play_addr2 = play_addr_start
                ChildFrm.Controls("kx").Focus()
                koral_start = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' The text is cut before the first ".text", so "abc.text…" sends "abc" plus four zeros, and
    ''' playback starts once the download ends.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim j As Integer
        For Each ChildFrm As Form In Me.MdiChildren
            If ChildFrm.Name = "Koral" Then
                ser_koral = ChildFrm.Controls("kx").Text + Chr(0) + Chr(0) + Chr(0) + Chr(0)
                j = InStr(1, ser_koral, ".text")
                If j > 0 Then ser_koral = Strings.Left(ser_koral, j - 1) + Chr(0) + Chr(0) + Chr(0) + Chr(0)
                koral_addr = 0
                play_auto_start = True
                koral_download = True
            End If
        Next

    End Sub

    ''' <summary>
    ''' Any tempo change, or focus on the bar, queues the tempo for sending.
    ''' </summary>
    Private Sub VScrollBar1_GotFocus(sender As Object, e As EventArgs) Handles VScrollBar1.GotFocus, VScrollBar1.ValueChanged
        Label10.Text = Format(VScrollBar1.Value, "T:#0")
        koral_tempo = VScrollBar1.Value
    End Sub

    ''' <summary>
    ''' Reads an Intel HEX file into pl, then arms the upload after two confirmations. A bad
    ''' checksum or a file error stops before anything is sent.
    ''' </summary>
    Private Sub ProgramLetöltéseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProgramLetöltéseToolStripMenuItem.Click
        Dim a As String, i, j, k, s, n, addr As Integer
        Dim b As String
        Dim ln(64) As Integer
        Dim OpenFileDialog As New OpenFileDialog()

        OpenFileDialog.CheckFileExists = False
        OpenFileDialog.Filter = "Program Files (*.hex)|*.hex"
        If OpenFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' pl starts with 513 elements set to &HFFFFFF; an upper bound of 512 is the first
            ' upload limit.
            ReDim pl(&H200)
            addr = 0
            For i = 0 To &H1FF
                pl(i) = &HFFFFFF
            Next

            On Error GoTo fileop
            FileOpen(1, OpenFileDialog.FileName, OpenMode.Input, OpenAccess.Default)
            While Not EOF(1)
                a = Trim(LineInput(1))
                If a <> "" Then
                    ' k is the data byte count. The loop reads the count, two address bytes, the
                    ' record type and k data bytes, summing them all.
                    s = 0 : k = Val("&h" + Mid(a, 2, 2))
                    For i = 0 To k - 1 + 4
                        b = Mid(a, i * 2 + 2, 2)
                        ln(i) = Val("&h" + b)
                        s = s + ln(i)
                    Next
                    b = Mid(a, i * 2 + 2, 2)
                    ' Checksum is the two's complement low byte of the sum. Example: a sum of
                    ' &H1A3 needs &H5D.
                    If ((-s) And &HFF) <> Val("&h" + b) Then
                        FileClose()
                        On Error GoTo 0
                        MsgBox("CRC error, hibás programfile!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    Select Case ln(3)
                        Case 0      '32 bites, nincs végjel mező
                            ' Data record: the address is big-endian. The word index is (n*65536 +
                            ' address)/4, since each word takes four file bytes.
                            j = ln(2) + ln(1) * 256
                            s = (n * &H10000 + j) / 4
                            If s >= pl.GetUpperBound(0) Then
                                ' Rounds past s to the next 512-word boundary, e.g. s = 234 gives
                                ' 400, and erases the page that holds s.
                                addr = (s And &HFFFFFE00) + &H200
                                ReDim Preserve pl(addr)
                                For i = (s And &HFFFFFE00) To addr - 1
                                    pl(i) = &HFFFFFF
                                Next
                            End If
                            For i = 4 To k - 1 + 4
                                ' Only the low three bytes are kept; the bytes 12 34 56 00 give
                                ' &H563412.
                                pl(s + (i - 4) / 4) = ln(i) + 256 * ln(i + 1) + &H10000 * ln(i + 2)
                                i += 3
                            Next
                        Case 4      'extend adressbit
                            ' Type 4 sets the upper address bits n for the records that follow.
                            n = ln(4) * 256 + ln(5)
                    End Select
                End If
            End While
            FileClose()
            MsgBox("Letöltés alatt ne kapcsolja ki a készüléket vagy a számítógépet!", MsgBoxStyle.Exclamation)
            If MsgBox("Indulha a letöltés?" + vbCrLf + "(Letöltés:" + OpenFileDialog.FileName + ")", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
            ' The flag takes effect at the next query reply, which the polling chain produces.
            ser_prg_ct = 0 : ser_prg_en = True
        End If
        Exit Sub
fileop:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, "File load")
        On Error GoTo 0
        FileClose()

    End Sub

    ''' <summary>
    ''' Shows the status text and the number of words uploaded, in hex.
    ''' </summary>
    Private Sub download_time()
        If Len(ser_a) > 0 Then downloadlabel.Text = Trim(ser_a) + "," + Hex(ser_prg_ct)
    End Sub

    ''' <summary>
    ''' Runs the upload steps: accepts the device's start reply and base address, then sends 16-word
    ''' blocks. Every 512 words it asks for a page write and checks the reply, and at the end it
    ''' sends a final command.
    ''' </summary>
    Private Sub download_ser()
        Select Case ser_st - 100
            Case 0      'ID fogadás után
                ' The 10-byte reply holds "ProgEn" in bytes 1-6 and the base address in bytes 7-8.
                If ser_verify(1, 10) Then Exit Sub
                ser_a = ""
                For ser_i = 1 To 6
                    ser_a = ser_a + Chr(ser_rd(ser_i))
                Next
                If Strings.Left(ser_a, 6) <> "ProgEn" Then
                    MsgBox("Serial start error!", MsgBoxStyle.Exclamation) : Exit Sub
                End If
                ser_a = "Programming start!"
                ser_addr = ser_rd(7) + ser_rd(8) * 256
0:
            Case 1      'Ready after program write
                ' A mismatch resends the same block, since ser_prg_ct is unchanged.
                If ser_wr(3) <> ser_rd(0) Then GoTo 0
                If ser_wr(68) <> ser_rd(1) Then GoTo 0
                ' Each block carries 16 words.
                ser_prg_ct += &H10  '64 byte feltöltés OK, új kérés kiküldése
                If (ser_prg_ct And &H1FF) = 0 Then      '512 byte feltöltése után flash update kérés
                    ' Example: ser_prg_ct = 1024 requests the write of page 1.
                    ser_j = ((ser_prg_ct And &HFFFFFE00) / 512) - 1
                    ser_wr(0) = &HFD : ser_wr(1) = ser_j And &HFF : ser_wr(2) = Int(ser_j / 256) And &HFF : ser_wr(3) = ser_crc(0, 3)
                    sp.ReceivedBytesThreshold = 12
                    sp.Write(ser_wr, 0, 4)
                    ser_time = 5 : ser_st = 102 : Exit Sub
                End If
            Case 2      'flash update ready
                GoTo 1
            Case Else
                Exit Sub

        End Select

        ' The upper bound of pl is a multiple of 512, so the last block completes a page and that
        ' page write runs before this branch ends.
        If ser_prg_ct < pl.GetUpperBound(0) Then    'még kell feltölteni programot
            ' The address is the offset within the current page. Example: ser_prg_ct &H210 sends
            ' to ser_addr + &H40.
            ser_j = ser_addr + (ser_prg_ct And &H1FF) * 4
            ser_wr(0) = &H80 : ser_wr(1) = ser_j And &HFF : ser_wr(2) = Int(ser_j / 256) And &HFF : ser_wr(3) = ser_crc(0, 3)
            For ser_i = 0 To &HF
                ' Each word goes out as three little-endian bytes and a zero byte.
                ser_wr(ser_i * 4 + 4) = (pl(ser_prg_ct + ser_i) And &HFF)
                ser_wr(ser_i * 4 + 5) = Int(pl(ser_prg_ct + ser_i) / 256) And &HFF
                ser_wr(ser_i * 4 + 6) = Int(pl(ser_prg_ct + ser_i) / &H10000) And &HFF
                ser_wr(ser_i * 4 + 7) = 0
            Next
            ser_wr(68) = ser_crc(4, &H40)
            sp.ReceivedBytesThreshold = 2
            sp.Write(ser_wr, 0, 69)
            ser_time = 5 : ser_st = 101
        Else        'programfeltöltés vége, újraindít
            MsgBox("Letöltés kész, a készülék újraindul.", MsgBoxStyle.Exclamation)

            ser_a = "Ready"
            ' Final command with byte 1 = 2. No reply is awaited; state and flag are cleared so
            ' normal polling resumes after the watchdog restart.
            ser_wr(0) = &HFC : ser_wr(1) = 2 : ser_wr(2) = 0 : ser_wr(3) = ser_crc(0, 3)
            sp.Write(ser_wr, 0, 4)

            ser_prg_en = False : ser_st = 0 : Exit Sub
        End If
        Exit Sub

1:      'feltöltő hibak kezelése
        If ser_verify(1, 10) Then Exit Sub
        ser_a = ""
        For ser_i = 1 To 10
            ser_a = ser_a + Chr(ser_rd(ser_i))
        Next

        ' The reply must read exactly "ProgOk" followed by four spaces.
        If ser_a <> "ProgOk    " Then
            MsgBox("Letöltési hiba keletkezett!", MsgBoxStyle.Exclamation) : ser_st = 0 : ser_time = 0 : Exit Sub
        End If
        GoTo 0

    End Sub

    Private Sub register_Resize(sender As Object, e As System.EventArgs) Handles MyBase.Resize
    End Sub

    ''' <summary>
    ''' Counts, for each distinct line tail starting at the keyword, how many .txt files in the
    ''' chosen folder contain it. Cancelling the folder choice leaves an empty window.
    ''' </summary>
    Private Sub StatisztikaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StatisztikaToolStripMenuItem.Click
        Dim d As String = InputBox("", "Kódszó? (pl. '.air')")
        Dim fname, tx As String

        Dim rep_form As New Form
        Dim rx As TextBox
        rep_form.Name = "stat"
        rep_form.Width = 800 : rep_form.Height = 150
        rep_form.Text = "'" + d + "'" + "kódszavak statisztikája a korálokban."
        rep_form.MdiParent = Me
        rep_form.Icon = Me.Icon

        With rep_form
            rx = New TextBox
            rx.Name = "rx"
            rx.Multiline = True
            rx.Dock = DockStyle.Fill
            rx.ShortcutsEnabled = True
            .Controls.Add(rx)
            rep_form.Show()
        End With
        stat_txt = ""

        Dim FolderBrowserDialog As New FolderBrowserDialog
        FolderBrowserDialog.SelectedPath = stat_dir
        If FolderBrowserDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            stat_dir = FolderBrowserDialog.SelectedPath
            ' Dir with no arguments returns the next match, and "" when none remain.
            fname = Dir(stat_dir + "\*.txt", FileAttribute.Normal)
            While (fname <> "")

                tx = My.Computer.FileSystem.ReadAllText(stat_dir + "\" + fname, System.Text.Encoding.Default)

                st(d, tx)
                fname = Dir()
            End While
        End If
        rx.Text = stat_txt
    End Sub
    ''' <summary>
    ''' Takes the first occurrence of sch in tx up to the end of its line. A file whose match has no
    ''' CRLF after it is skipped. Example: ".air 3" seen in two files gives ".air 3:2".
    ''' </summary>
    Private Sub st(sch As String, tx As String)
        Dim c As String
        Dim i1, i2 As Integer
        i1 = InStr(1, tx, sch)
        If i1 = 0 Then Exit Sub
        i2 = InStr(i1, tx, vbCrLf)
        If i2 = 0 Then Exit Sub
        c = Mid(tx, i1, i2 - i1)
        ' The key is looked up as "key:" at a line start, so ".air 3" doesn't match ".air 35:1".
        i1 = InStr(1, vbCrLf + stat_txt, vbCrLf + c + ":")
        i2 = 1
        If i1 > 0 Then
            ' The old entry is removed and re-added at the end with its count plus one.
            i2 = InStr(i1, stat_txt, vbCrLf)
            Dim d As String = Mid(stat_txt, i1, i2 - i1)
            stat_txt = Strings.Left(stat_txt, i1 - 1) + Mid(stat_txt, i2 + 2)
            i1 = InStr(1, d, ":")
            i2 = Val(Mid(d, i1 + 1)) + 1
        End If
        ' A key not seen before starts at 1.
        stat_txt = stat_txt + c + ":" + Format(i2, "#0") + vbCrLf
    End Sub


End Class

End Namespace
