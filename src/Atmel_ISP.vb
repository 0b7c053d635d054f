' Drives a serial-port programmer for AT89S-series controllers. Each menu item opens SerialPort1
' on one COM port. The handlers then send one-character commands ("1" to "8"), each followed where
' needed by two-character hex parameters, and read back echo and sync characters. Intel HEX files
' are parsed line by line in SeparateString to build a listing and count data bytes, and flashen
' streams each data record's bytes to the chip. readcontroller reads an address range back into
' chararray as hex characters, and writehexfile turns that buffer into Intel HEX text for saving.
' A port must be opened first, and a read must succeed (bufferempty False) before saving.
Imports System.IO.Ports
Imports System.IO
Imports System.Text
Public Class Atmel_ISP
    Dim rs_str As String = ""
    Dim rs_mwert As Single = 0
    Dim bin8051 As String 'compiliertes 8051-Programm
    Dim spansecs As TimeSpan
    Dim ausgabefenster As New Form
    Dim ausgabefensterinhalt As New RichTextBox
    ''' <summary>
    ''' Accumulated listing text that SeparateString builds when visable is True; FileButton resets
    ''' it to a header line before each parse, and the whole string is copied into HexBytes after
    ''' every line.
    ''' </summary>
    Dim fensterinhalt As String = ""
    ''' <summary>
    ''' Path of the HEX file last opened through FileButton; flashen rereads this file from disk
    ''' rather than using any parsed copy, and an unset or empty name makes flashen skip the erase
    ''' and the write.
    ''' </summary>
    Dim aktfilename As String
    ''' <summary>
    ''' Count of data bytes in type 00 records, incremented by SeparateString and reset to 0 before
    ''' each full parse of a file.
    ''' </summary>
    Dim anzHexBytes As Integer
    Dim flashfehler As Integer

    ''' <summary>
    ''' Pause lengths in milliseconds handed to delay() between serial commands; DTime_hi follows
    ''' command characters, DTime_med follows parameter characters.
    ''' </summary>
    Dim DTime_lo As Integer = 1
    Dim DTime_med As Integer = 10
    Dim DTime_hi As Integer = 83

    ''' <summary>
    ''' Two hex characters typed in BoxTestBye, normalized by dez2hex in its TextChanged handler and
    ''' spliced into the test program by WriteTestISP.
    ''' </summary>
    Dim ByeTestProg As String
    Dim aktpath As String = ""
    Dim binarray(65536) As Integer
    ''' <summary>
    ''' Raw characters received by readcontroller, two hex characters per memory byte; writehexfile
    ''' and the ASCII column read them back in pairs (x, x+1).
    ''' </summary>
    Dim chararray(65536) As Char
    ''' <summary>
    ''' Two-character controller id returned by command "8" in GetAktController; it stays "00" until
    ''' the first query and is kept even when it matches no known type.
    ''' </summary>
    Dim mcutyp As String = "00"
    Dim baudstring As String = "57600"
    ''' <summary>
    ''' Inclusive read range; readcontroller sends end minus start as its count, so both addresses
    ''' are read.
    ''' </summary>
    Dim readstartadress As Integer
    Dim readendadress As Integer
    Dim readisdone As Boolean
    ''' <summary>
    ''' True until a readcontroller run reaches its end; writehexfilebutton refuses to save while it
    ''' is True.
    ''' </summary>
    Dim bufferempty As Boolean
    Dim bufferstartadr As Integer
    ''' <summary>
    ''' End address minus start address, i.e. one less than the number of bytes read; writehexfile
    ''' adds that one back in its loop bound.
    ''' </summary>
    Dim bufferlength As Integer
    Dim pufferstring As String
    Dim intelhexstring As String

    ''' <summary>
    ''' Set to 1 when a parsed line's checksum does not match the computed one; nothing in this
    ''' class sets it back to 0.
    ''' </summary>
    Dim fehlercode As Byte = 0

    ''' <summary>
    ''' Splits the byte into nibbles and maps each nibble: 0–9 go to Chr(x+48), '0'–'9', and 10–15
    ''' go to Chr(x+55), 'A'–'F'. Example: 183 gives Int(183/16)=11 → 'B' and 183 And 15 = 7 → '7',
    ''' so "B7". The result is always two uppercase characters, so callers can send it with Write(s,
    ''' 0, 2).
    ''' </summary>
    Public Function dez2hex(ByVal hexw As Byte) As String 'trennt das Bytes in zwei Nibbles, wandelt das erste um, dann das zweite

        Dim x As Byte = 0
        Dim w As Char = Chr(0)
        Dim ausgabe As String = ""

        x = Int(hexw / 16)
        If x > 9 Then w = Chr(x + 55) Else w = Chr(x + 48)
        ausgabe = w

        x = hexw And &HF
        If x > 9 Then w = Chr(x + 55) Else w = Chr(x + 48)
        ausgabe = ausgabe + w

        dez2hex = ausgabe

    End Function

    ''' <summary>
    ''' Shows s and s2 joined by two spaces in a message box captioned Boxnam; every serial error
    ''' handler reports through it, and numbers passed as s2 are converted to text implicitly.
    ''' </summary>
    Public Sub StatusMeldung(ByVal s As String, ByVal s2 As String, ByVal Boxnam As String)
        Dim sb As New StringBuilder()

        sb.AppendFormat("{0}  {1}", s, s2)

        sb.AppendLine()
        System.Windows.Forms.MessageBox.Show(sb.ToString(), Boxnam)

    End Sub

    Private Sub ComStatus_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    ''' <summary>
    ''' All eight COMn handlers follow this pattern. Any open port is closed first because
    ''' SerialPort rejects a PortName change while open. The status text is written before Open, so
    ''' a failed Open jumps to prtnopen, which overwrites it with " nicht verbunden". baudstring
    ''' only labels the status; the actual BaudRate is set in Atmel_ISP_Load.
    ''' </summary>
    Private Sub COM8ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles COM8ToolStripMenuItem.Click

        On Error GoTo prtnopen
        SerialPort1.Close()
        ComStatus.Text = " COM8 - " + baudstring + " Baud - 8 Bit - Parity none"
        SerialPort1.PortName = "COM8"
        SerialPort1.Open()
        Exit Sub

prtnopen:
        ComStatus.Text = " nicht verbunden"
        StatusMeldung("Fehler in RS-232:", "COM Port nicht verbunden oder nicht vorhanden", "RS-232")

    End Sub

    Private Sub COM7ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles COM7ToolStripMenuItem.Click

        On Error GoTo prtnopen
        SerialPort1.Close()
        ComStatus.Text = " COM7 - " + baudstring + " Baud - 8 Bit - Parity none"
        SerialPort1.PortName = "COM7"
        SerialPort1.Open()
        Exit Sub

prtnopen:
        ComStatus.Text = " nicht verbunden"
        StatusMeldung("Fehler in RS-232:", "COM Port nicht verbunden oder nicht vorhanden", "RS-232")

    End Sub


    Private Sub COM6ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles COM6ToolStripMenuItem.Click

        On Error GoTo prtnopen
        SerialPort1.Close()
        ComStatus.Text = " COM6 - " + baudstring + " Baud - 8 Bit - Parity none"
        SerialPort1.PortName = "COM6"
        SerialPort1.Open()
        Exit Sub

prtnopen:
        ComStatus.Text = " nicht verbunden"
        StatusMeldung("Fehler in RS-232:", "COM Port nicht verbunden oder nicht vorhanden", "RS-232")

    End Sub

    Private Sub COM5ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles COM5ToolStripMenuItem.Click

        On Error GoTo prtnopen
        SerialPort1.Close()
        ComStatus.Text = " COM5 - " + baudstring + " Baud - 8 Bit - Parity none"
        SerialPort1.PortName = "COM5"
        SerialPort1.Open()
        Exit Sub

prtnopen:
        ComStatus.Text = " nicht verbunden"
        StatusMeldung("Fehler in RS-232:", "COM Port nicht verbunden oder nicht vorhanden", "RS-232")

    End Sub

    Private Sub COM4ToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles COM4ToolStripMenuItem.Click


        On Error GoTo prtnopen
        SerialPort1.Close()
        ComStatus.Text = " COM4 - " + baudstring + " Baud - 8 Bit - Parity none"
        SerialPort1.PortName = "COM4"
        SerialPort1.Open()
        Exit Sub

prtnopen:
        ComStatus.Text = " nicht verbunden"
        StatusMeldung("Fehler in RS-232:", "COM Port nicht verbunden oder nicht vorhanden", "RS-232")


    End Sub

    Private Sub COM3ToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles COM3ToolStripMenuItem.Click


        On Error GoTo prtnopen
        SerialPort1.Close()
        ComStatus.Text = " COM3 - " + baudstring + " Baud - 8 Bit - Parity none"
        SerialPort1.PortName = "COM3"
        SerialPort1.Open()
        Exit Sub

prtnopen:
        ComStatus.Text = " nicht verbunden"
        StatusMeldung("Fehler in RS-232:", "COM Port nicht verbunden oder nicht vorhanden", "RS-232")

    End Sub

    Private Sub COM2ToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles COM2ToolStripMenuItem.Click

        On Error GoTo prtnopen
        SerialPort1.Close()
        ComStatus.Text = " COM2 - " + baudstring + " Baud - 8 Bit - Parity none"
        SerialPort1.PortName = "COM2"
        SerialPort1.Open()
        Exit Sub

prtnopen:
        ComStatus.Text = " nicht verbunden"
        StatusMeldung("Fehler in RS-232:", "COM Port nicht verbunden oder nicht vorhanden", "RS-232")

    End Sub


    Private Sub COM1ToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles COM1ToolStripMenuItem.Click

        On Error GoTo prtnopen
        SerialPort1.Close()
        ComStatus.Text = " COM1 - " + baudstring + " Baud - 8 Bit - Parity none"
        SerialPort1.PortName = "COM1"
        SerialPort1.Open()
        Exit Sub

prtnopen:
        ComStatus.Text = " nicht verbunden"
        StatusMeldung("Fehler in RS-232:", "COM Port nicht verbunden oder nicht vorhanden", "RS-232")

    End Sub

    ''' <summary>
    ''' Close on an already closed port does nothing, so this needs no error handler.
    ''' </summary>
    Private Sub TrennenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrennenToolStripMenuItem.Click

        SerialPort1.Close()
        ComStatus.Text = " nicht verbunden"

    End Sub

    ''' <summary>
    ''' Busy-waits on Date.Now ticks for more than w milliseconds while blocking the UI thread.
    ''' Example: delay(90) loops until the difference exceeds 90 × 10000 = 900000 ticks. Even w = 0
    ''' loops until the clock has advanced.
    ''' </summary>
    Private Sub delay(ByVal w As Integer)

        Dim s1 As Long
        Dim dt As Date

        dt = Date.Now
        s1 = dt.Ticks
        Do
            dt = Date.Now
        Loop Until dt.Ticks - s1 > w * TimeSpan.TicksPerMillisecond

    End Sub

    ''' <summary>
    ''' Sends command "8" and reads the two reply characters as the controller id, then sends "4",
    ''' the same command the reset button uses. The label is set to "--- keine ---" before the error
    ''' handler is armed, so it keeps that text if a ReadChar times out.
    ''' </summary>
    Private Sub GetAktController()

        RealMCUTyp.Text = "--- keine ---"
        On Error GoTo prtnopen
        Dim s As String = "8"
        Dim mcu As String = ""

        SerialPort1.Write(s, 0, 1)

        mcu = ChrW(SerialPort1.ReadChar)
        mcu = mcu + ChrW(SerialPort1.ReadChar)
        s = "4"
        SerialPort1.Write(s, 0, 1)

        ' Only these four ids change the label; any other reply leaves "--- keine ---" but is
        ' still stored in mcutyp.
        If mcu = "69" Then
            RealMCUTyp.Text = "AT89S51 / S52" : End If
        If mcu = "23" Then
            RealMCUTyp.Text = "AT89S2051" : End If
        If mcu = "43" Then
            RealMCUTyp.Text = "AT89S4051" : End If
        If mcu = "73" Then
            RealMCUTyp.Text = "AT89S8253" : End If

        mcutyp = mcu

        ' SelectAll moves the caret to the end so ScrollToCaret shows the last line; DeselectAll
        ' then removes the highlight.
        RealMCUTyp.SelectAll()
        RealMCUTyp.ScrollToCaret()
        RealMCUTyp.DeselectAll()
        Exit Sub

prtnopen:
        StatusMeldung("Fehler in RS-232:", "COM Port nicht verbunden oder nicht vorhanden", "RS-232")

    End Sub

    ''' <summary>
    ''' Writes a short fixed test program. It erases ("1"), sets the address with "2" plus two hex
    ''' pairs, sets the count with "3" plus two pairs, enters data mode with "6", and then sends the
    ''' program one hex character at a time. The order matches the per-record sequence in flashen,
    ''' except that the address comes before the count.
    ''' </summary>
    Private Sub WriteTestISP()

        Dim testprog As String = "758080FE"


        Dim Buchstabe As Char
        Dim anzrec As Byte
        Dim rec1 As Byte = 0
        Dim founderror As Integer
        Dim s As String

        founderror = 0

        GetAktController()


        ' The two ByeTestProg characters go in after the first four characters; with "A5" the
        ' string becomes "7580A580FE", ten characters or five bytes.
        testprog = testprog.Insert(4, ByeTestProg)

        On Error GoTo prtnopen
        SerialPort1.ReceivedBytesThreshold = 1

        ' "1" is the same erase command that ClearButton sends, followed by the same 90 ms pause.
        s = "1"
        SerialPort1.Write(s, 0, 1)
        delay(90)


        s = "2"
        SerialPort1.Write(s, 0, 1)
        delay(90)


        ' Address high byte then low byte, both 00; each parameter is answered with two characters
        ' that are read and dropped, as in readcontroller.
        s = "00"
        SerialPort1.Write(s, 0, 2)
        rec1 = SerialPort1.ReadChar()
        rec1 = SerialPort1.ReadChar()

        s = "00"
        SerialPort1.Write(s, 0, 2)
        rec1 = SerialPort1.ReadChar()
        rec1 = SerialPort1.ReadChar()

        ' The count parameter is the number of bytes minus one, as in flashen; "00","04" matches
        ' the five bytes of the ten-character test string.
        s = "3"
        SerialPort1.Write(s, 0, 1)

        s = "00"
        SerialPort1.Write(s, 0, 2)
        rec1 = SerialPort1.ReadChar()
        rec1 = SerialPort1.ReadChar()

        s = "04"
        SerialPort1.Write(s, 0, 2)
        rec1 = SerialPort1.ReadChar()
        rec1 = SerialPort1.ReadChar()

        s = "6"
        SerialPort1.Write(s, 0, 1)

        ' Unlike flashen, which reads one reply per byte, this loop checks for a reply after every
        ' single character and reads one only if something is already waiting. Any waiting
        ' character other than "O" counts as an error.
        For x As Byte = 0 To testprog.Length - 1
            Buchstabe = testprog.Substring(x, 1)
            delay(2)
            SerialPort1.Write(Buchstabe)
            anzrec = SerialPort1.BytesToRead
            If anzrec > 0 Then
                rec1 = SerialPort1.ReadChar
                If Chr(rec1) <> "O" Then
                    founderror = founderror + 1
                End If
            End If

        Next

        ' Ends the sequence with the same "4" that ResetButton sends, then reports the error
        ' count.
        SerialPort1.Write("4")

        StatusMeldung("Fehler: ", founderror, "Flashstatus")
        flashfehler = 0

        ' Drops any replies the loop did not read, so they cannot be taken as the answer to the
        ' next command.
        SerialPort1.DiscardInBuffer()
        SerialPort1.DiscardOutBuffer()

        delay(DTime_hi)

        Exit Sub ' Funktion verlassen
prtnopen:
        StatusMeldung("Fehler in RS-232:", "COM Port nicht verbunden oder nicht vorhanden", "RS-232")

    End Sub

    ''' <summary>
    ''' Runs the test write only after an explicit Yes.
    ''' </summary>
    Private Sub Startbutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Startbutton.Click

        Dim caption As String = "Warnung"
        Dim message As String = "Ein evtl. bestehendes Programm im Controller wird überschrieben" + vbLf + vbCr + "Wollen Sie das wirklich?"
        Dim buttons As MessageBoxButtons = MessageBoxButtons.YesNo
        Dim result As DialogResult

        result = MessageBox.Show(message, caption, buttons)

        If result = DialogResult.Yes Then
            WriteTestISP()
        Else
            ' sonst mache nichts
        End If
        flashfehler = 0
    End Sub

    ''' <summary>
    ''' Same select, scroll and deselect trick as in GetAktController, applied to the HEX view.
    ''' </summary>
    Private Sub scrolltobottom()
        HexBytes.SelectAll()
        HexBytes.ScrollToCaret()
        HexBytes.DeselectAll()
    End Sub

    Private Sub scrolltobottombuffer()
        BufferBox.SelectAll()
        BufferBox.ScrollToCaret()
        BufferBox.DeselectAll()
    End Sub

    ''' <summary>
    ''' Parses one Intel HEX line. Cells are read as hex pairs starting after the colon: index 0 is
    ''' the count, 1–2 the address, 3 the type, and 4 and up the data. A running byte sum is built
    ''' for checksum checking. When visable is True, the cells, the computed checksum and an ASCII
    ''' column are appended to fensterinhalt.
    ''' </summary>
    Private Sub SeparateString(ByVal s As String, ByVal visable As Boolean)

        Dim zellenstring As String = ""
        Dim sum As Integer
        Dim checksumbyte As String
        Dim checksum As Byte = 0
        Dim zellenwert As Integer
        Dim anzzellen As Integer
        Dim index As Integer
        Dim asciistring As String = ""

        ' Lines not starting with ":" are skipped, empty lines too.
        If s.StartsWith(":") Then

            ' Subtracts the colon and the two checksum characters and halves the rest. Example:
            ' ":03000000020030CB" has length 17, giving (17−3)/2 = 7 cells: count, two address
            ' bytes, type, and three data bytes.
            anzzellen = ((s.Length - 3) / 2) ' letztes byte ist Checksume

            For index = 0 To anzzellen - 1

                zellenstring = s.Substring((index * 2) + 1, 2)
                zellenwert = CInt("&h" & zellenstring)

                ' addiere die klartext-bytes für Ascii-darstellung
                If index > 3 Then
                    ' Only data in type 00 records counts toward anzHexBytes, but bytes of every
                    ' record type still go into the ASCII column.
                    If s.Substring(7, 2) = "00" Then
                        anzHexBytes = anzHexBytes + 1
                    End If

                    If zellenwert > 31 Then
                        asciistring += Chr(zellenwert)
                    Else
                        asciistring += "."
                    End If
                End If


                ' addiere checksumme
                sum = checksum

                ' Running byte sum modulo 256 over all cells.
                checksum = (zellenwert + sum) And &HFF

                If visable Then fensterinhalt += zellenstring

                ' Puts a space after the count, after the second address byte and after the type,
                ' giving "03 0000 00 020030".
                If index = 0 Or index = 2 Or index = 3 Then
                    If visable Then fensterinhalt += " "
                End If
            Next


            'checksumme berechnen
            ' Genügt ein 8-Bit-Rahmen, das Zweierkomplement
            checksum = Not checksum
            ' Two's complement of the byte sum. For the example line the sum is
            ' 03+00+00+00+02+00+30 = 35h, so Not gives CAh and +1 gives CBh, which matches the
            ' file's last pair. A sum of 0 gives Not = 255, where +1 would overflow a Byte, hence
            ' the "00" case. The listing shows this computed value, not the one in the file.
            If checksum = 255 Then checksumbyte = "00" Else checksumbyte = dez2hex(checksum + 1)

            If visable Then fensterinhalt += " " + checksumbyte + " | " + asciistring + vbCrLf 'ascii ausgaben (kommentare)

            'prüfe checksumme...
            If checksumbyte <> s.Substring((anzzellen * 2) + 1, 2) Then fehlercode = 1

            'ausgabe im textfeld
            If visable Then HexBytes.Text = fensterinhalt
            If visable Then scrolltobottom()

        End If
    End Sub

    ''' <summary>
    ''' Appends a line to HexBytes and scrolls to it; AddHexChar does the same without a line break.
    ''' </summary>
    Private Sub AddHexText(ByVal s As String)
        HexBytes.Text = HexBytes.Text + s + vbCrLf
        scrolltobottom()
    End Sub

    Private Sub AddHexChar(ByVal ch As Char)
        HexBytes.Text = HexBytes.Text + ch
        scrolltobottom()
    End Sub

    ''' <summary>
    ''' These buffer helpers append to BufferBox without scrolling; callers use scrolltobottombuffer
    ''' when needed.
    ''' </summary>
    Private Sub AddBufferText(ByVal s As String)
        BufferBox.Text = BufferBox.Text + s + vbCrLf
    End Sub

    Private Sub AddBufferLine(ByVal s As String)
        BufferBox.Text = BufferBox.Text + s
    End Sub

    Private Sub AddbufferChar(ByVal ch As Char)
        BufferBox.Text = BufferBox.Text + ch
    End Sub

    ''' <summary>
    ''' Probes the port by actually sending "4". Write on a closed port raises an error, which shows
    ''' the message and returns False, so callers can stop before starting a longer exchange.
    ''' </summary>
    Public Function IsComPortOpen() As Boolean
        On Error GoTo prtnopen
        Dim s As String = "4"
        SerialPort1.Write(s, 0, 1)
        IsComPortOpen = True
        Exit Function
prtnopen:
        StatusMeldung("Fehler in RS-232:", "COM Port nicht verbunden oder nicht vorhanden", "RS-232")
        IsComPortOpen = False

    End Function

    ''' <summary>
    ''' Hex text left-padded with zeros to four digits; 300 becomes "12C" and then "012C". Callers
    ''' split the result into Substring(0,2) and Substring(2,2), so they rely on values from 0 to
    ''' FFFF.
    ''' </summary>
    Public Function gethexword(ByVal wert As Integer) As String

        gethexword = Hex(wert)
        While gethexword.Length < 4
            gethexword = "0" + gethexword
        End While

    End Function

    ''' <summary>
    ''' Rebuilds Intel HEX text from the hex character pairs in chararray. It emits type 00 records
    ''' of up to 16 bytes, starting at readstartadress and continuing at consecutive addresses, and
    ''' ends with the end-of-file record. The result is left in intelhexstring and shown in
    ''' BufferBox.
    ''' </summary>
    Private Sub writehexfile()

        Dim x As Integer
        Dim line As Integer
        Dim pruefbyte As String
        Dim bytecount As String
        Dim recordadr As Integer
        Dim sum As Integer
        Dim adresse As Integer
        Dim checksum As Byte = 0
        intelhexstring = ""
        Dim intelhexline As String
        Dim intelhexadrword As String
        Dim intelhexdata As String = ""
        intelhexline = ""
        Dim zellenwert As Integer


        line = 0
        adresse = readstartadress
        recordadr = adresse

        intelhexadrword = Hex(adresse)
        While intelhexadrword.Length < 4
            intelhexadrword = "0" + intelhexadrword
        End While
        checksum = 0

        ' Covers bufferlength + 1 bytes. Example: a read from 0100h to 0112h gives bufferlength
        ' 12h = 18, so 19 bytes are written: a full record at 0100 and a 3-byte record at 0110.
        For x = 0 To bufferlength * 2 Step 2
            intelhexdata += chararray(x) + chararray(x + 1)
            zellenwert = Val("&h" + chararray(x) + chararray(x + 1))

            sum = checksum
            checksum = (zellenwert + sum) And &HFF
            line = line + 1
            adresse = adresse + 1

            ' A full record is closed once 16 bytes have been added; line then gives the count
            ' byte "10".
            If line = 16 Then

                bytecount = Hex(line)
                While bytecount.Length < 2
                    bytecount = "0" + bytecount
                End While


                sum = checksum
                ' Checksum covers count, address high byte (recordadr \ 256), address low byte
                ' and the data sum. Type 00 adds nothing. Example: a 16-byte record at 0130h adds
                ' 10h + 01h + 30h.
                checksum = (line + (recordadr \ 256) + (recordadr And &HFF) + sum) And &HFF
                ' recordadr holds the start address of the record being filled, because adresse
                ' has already moved past its 16th byte.
                recordadr = adresse


                'checksummen berechnung
                ' Genügt ein 8-Bit-Rahmen, das Zweierkomplement
                checksum = Not checksum

                If checksum = 255 Then 'checksumme ist immer ohne bit 9
                    pruefbyte = "00"
                Else 'Else deshalb, weil bei byte mit wert FF nichts im feld für 1/2k schritt stehen bleibt und erst ab kommt
                    pruefbyte = dez2hex(checksum + 1)
                End If


                ' Record layout is colon, count, four-digit address, type "00", data, checksum.
                intelhexline = ":" + bytecount + intelhexadrword + "00" + intelhexdata + pruefbyte + vbCrLf
                intelhexstring += intelhexline
                intelhexline = ""
                intelhexdata = ""

                ' The next record's address comes from adresse, which already points past the
                ' record just written.
                intelhexadrword = Hex(adresse)
                While intelhexadrword.Length < 4
                    intelhexadrword = "0" + intelhexadrword
                End While


                line = 0
                checksum = 0
            End If
        Next

        ' A record with fewer than 16 bytes is left over unless the byte count is a multiple of
        ' 16. recordadr was updated when the last full record closed, so it equals this record's
        ' start.
        If intelhexdata <> "" Then

            bytecount = Hex(line)
            While bytecount.Length < 2
                bytecount = "0" + bytecount
            End While
            sum = checksum
            checksum = (line + (recordadr \ 256) + (recordadr And &HFF) + sum) And &HFF

            'checksummen berechnung
            ' Genügt ein 8-Bit-Rahmen, das Zweierkomplement
            checksum = Not checksum

            If checksum = 255 Then 'checksumme ist immer ohne bit 9
                pruefbyte = "00"
            Else 'Else deshalb, weil bei byte mit wert FF nichts im feld für 1/2k schritt stehen bleibt und erst ab kommt
                pruefbyte = dez2hex(checksum + 1)
            End If


            intelhexline = ":" + bytecount + intelhexadrword + "00" + intelhexdata + pruefbyte + vbCrLf
            intelhexstring += intelhexline

        End If

        ' Intel HEX end-of-file record.
        intelhexstring += ":00000001FF" + vbCrLf

        BufferBox.Text = intelhexstring

        checksum = (zellenwert + sum) And &HFF
        If checksum = 255 Then 'checksumme ist immer ohne bit 9
            pruefbyte = "00"
        Else 'Else deshalb, weil bei byte mit wert FF nichts im feld für 1/2k schritt stehen bleibt und erst ab kommt
            pruefbyte = dez2hex(checksum + 1)
        End If

    End Sub

    ''' <summary>
    ''' Reads readstartadress..readendadress from the controller. It sends "2" with the address as
    ''' two hex pairs and "3" with the count (end minus start) as two hex pairs. It then clears the
    ''' input and sends "7", which returns two hex characters per byte. The characters are stored in
    ''' chararray and formatted into a 16-bytes-per-row listing with addresses and an ASCII column.
    ''' </summary>
    Private Sub readcontroller()

        Dim wert As Byte
        Dim startadrword As String
        Dim endadrword As String
        Dim bytescntword As String
        Dim zellenwert As Integer
        Dim befehl As String
        Dim laenge As Integer
        Dim anzzeichen As Integer
        Dim asciistring As String
        Dim nr As Integer
        Dim i As Integer
        Dim x As Integer


        BufferBox.Text = ""
        ' A range with end before start is rejected here. An equal start and end gives 0, which
        ' still reads one byte.
        laenge = readendadress - readstartadress

        If laenge < 0 Then
            StatusMeldung("Fehler im Adressbereich:", "Endadresse ist kleiner als Anfangsadresse", "Adresseingabe")
            Exit Sub
        End If


        ' Saved for writehexfile, which reuses the same range.
        bufferlength = laenge ' speichern der länge des lesevorgangs
        bufferstartadr = readstartadress

        startadrword = gethexword(readstartadress)
        endadrword = gethexword(readendadress)
        bytescntword = gethexword(laenge)
        BufferBox.Text = ""  'Pufferinhalt löschen
        AddBufferText("MCU         : " + RealMCUTyp.Text)
        AddBufferText("Startadresse: " + startadrword + "h")
        AddBufferText("Endadresse  : " + endadrword + "h")
        AddBufferText(vbCrLf + "Lese Microcontroller... ")
        BufferBox.Update()

        ' Stops before any command if the probe write fails; the probe itself already shows the
        ' error message.
        If IsComPortOpen() = False Then
            Exit Sub
        End If
        ' A reply missing for ReadTimeout jumps to the message.
        On Error GoTo prtnopen
        SerialPort1.ReceivedBytesThreshold = 10
        SerialPort1.ReadTimeout = 1000

        'sende lowadr am MCU & quittungbyte erwarten
        ' sende highadress & quittugbyte lesen
        'sende datenbytecounts

        befehl = "2"
        SerialPort1.Write(befehl, 0, 1)
        delay(DTime_hi)

        ' High address pair first, then low; each is echoed and followed by a sync character, and
        ' both are read and dropped.
        SerialPort1.Write(startadrword.Substring(0, 2))
        delay(DTime_med)
        wert = SerialPort1.ReadChar()
        wert = SerialPort1.ReadChar()
        ' empfangswerte eliminieren

        SerialPort1.Write(startadrword.Substring(2, 2))
        delay(DTime_med)
        wert = SerialPort1.ReadChar()
        wert = SerialPort1.ReadChar()
        ' empfangswerte eliminieren

        'lowadress gesetzt

        befehl = "3"
        ' The count is also split into high and low pairs. Example: 0000 to 000F sends "00","0F".
        SerialPort1.Write(befehl, 0, 1)
        delay(DTime_hi)

        SerialPort1.Write(bytescntword.Substring(0, 2))
        delay(DTime_med)
        wert = SerialPort1.ReadChar() 'dataecho byte1
        wert = SerialPort1.ReadChar() 'sync pattern
        delay(DTime_med)

        SerialPort1.Write(bytescntword.Substring(2, 2))
        wert = SerialPort1.ReadChar()
        wert = SerialPort1.ReadChar()
        delay(DTime_med)

        delay(DTime_med)

        ' Clears any leftover echo or sync characters so the dump received after "7" starts at
        ' position 0 of chararray.
        SerialPort1.DiscardInBuffer()

        'hexcode einlesen
        befehl = "7"
        delay(DTime_med)
        SerialPort1.Write(befehl, 0, 1)
        AddBufferText("")


        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' lesen in ein string
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        laenge = laenge + 1
        ' After the +1, laenge is the byte count, and the bar counts characters, two per byte. The
        ' 0000–000F example waits for 32 characters.
        ProgressBar1.Minimum = 1
        ProgressBar1.Maximum = laenge * 2
        ProgressBar1.Value = 1
        ProgressBar1.Step = 1
        ProgressBar1.ForeColor = Color.Green

        ' Waits for laenge * 2 characters, where laenge now includes the end address. When no
        ' new character comes for ReadTimeout, the rest is dropped and the read ends as a timeout.
        Dim t As Long = Date.Now.Ticks
        While anzzeichen < laenge * 2
            If SerialPort1.BytesToRead > anzzeichen Then t = Date.Now.Ticks
            anzzeichen = SerialPort1.BytesToRead
            If anzzeichen > 0 Then ProgressBar1.Value = anzzeichen
            If Date.Now.Ticks - t > SerialPort1.ReadTimeout * TimeSpan.TicksPerMillisecond Then SerialPort1.DiscardInBuffer() : Throw New TimeoutException()
        End While
        ' Reads only the characters counted by the wait loop; any that arrive later stay in the
        ' port buffer.
        SerialPort1.Read(chararray, 0, anzzeichen)

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'ausgabe formatieren...
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''
        nr = readstartadress

        ' Each row starts with a four-digit address, followed by 32 hex characters without spaces.
        pufferstring = "Adr   Code-Data                           Ascii" + vbCrLf
        pufferstring += "----------------------------------------------------------"
        pufferstring = pufferstring + vbCrLf + gethexword(nr) + ": "

        For i = 0 To anzzeichen - 1

            ' Every 32 characters close a row: the ASCII text of the previous 16 bytes is
            ' appended, and nr moves 16 addresses on for the next row label.
            If i Mod 32 = 0 And i > 0 Then

                'ascii string hinzufügen
                asciistring = ""
                ' Decodes the previous row's 16 pairs; values 31 and below are shown as ".".
                For x = i - 32 To i - 2 Step 2
                    zellenwert = Val("&h" + chararray(x) + chararray(x + 1)) ' konvertiere hex-byte in interger
                    If zellenwert > 31 Then
                        asciistring += ChrW(zellenwert)
                    Else
                        asciistring += "."
                    End If

                Next
                nr = nr + 16
                pufferstring = pufferstring + "    " + asciistring + vbCrLf + gethexword(nr) + ": "
            End If
            ' The ASCII text is added only when the next row starts, so the last row, full or
            ' partial, has no ASCII column.
            pufferstring = pufferstring + chararray(i)
        Next

        AddBufferText(pufferstring)
        ProgressBar1.ForeColor = Color.Blue
        ProgressBar1.Value = 1

        scrolltobottombuffer()
        ' Reached only when the whole exchange succeeded; any error jumps past it, leaving the
        ' buffer marked empty.
        bufferempty = False
        Exit Sub

prtnopen:
        StatusMeldung("Fehler in RS-232:", "COM Port nicht verbunden oder nicht vorhanden", "RS-232")
    End Sub


    ''' <summary>
    ''' Erases the chip, sends each type 00 record up to the end-of-file record, and counts bytes
    ''' the programmer answers with "E". With no file chosen nothing is erased or written.
    ''' </summary>
    Private Sub flashen()

        Dim startzeit As Decimal
        Dim ix As Integer
        Dim anzBytes As Integer
        Dim datenindex As Byte
        Dim daten As Char
        Dim stopgefunden As Boolean
        ' Characters outside the data in a record line: 1 colon, 2 count, 4 address, 2 type and 2
        ' checksum. Half of the rest is the number of data bytes.
        Dim grenze As Integer = 11   '16 bytes bei zeilenanfang+checksumme
        Dim zeilenfehler As Integer
        Dim gesamtbytes As Integer
        Dim fehleranz As Integer
        Dim dauertext As String
        Dim befehl As String


        stopgefunden = False
        zeilenfehler = 0
        gesamtbytes = 0
        fehleranz = 0


        ' Stops if the probe write fails, before the controller is queried.
        If IsComPortOpen() = False Then Exit Sub

        GetAktController()


        'speicher/progressbar initialisieren
        ProgressBar1.Minimum = 1
        ' The maximum comes from anzHexBytes as it stands here, which is the count from the last
        ' parse, before the recount below.
        ProgressBar1.Maximum = anzHexBytes + 1
        ProgressBar1.Value = 1
        ProgressBar1.Step = 1

        Try
            ' A first pass over the file with visable False only recounts data bytes and rechecks
            ' checksums. It does not change the listing, and fehlercode is not consulted.
            If aktfilename <> "" Then

                Using objReader As StreamReader = File.OpenText(aktfilename)
                    Dim x As String
                    x = objReader.ReadLine()
                    anzHexBytes = 0 'anzahl HEx-Bytes zurücksetzen
                    While Not x Is Nothing 'bis EOF einzeln aus file lesen
                        SeparateString(x, False) 'x zerlegen
                        x = objReader.ReadLine()
                    End While
                    objReader.Close()   'close the file
                End Using
            End If
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("Fehler " + ex.Message)
            Exit Sub
        Finally
        End Try

        ' Clears the view, which is then rebuilt as a progress log during the write.
        HexBytes.Text = ""
        AktDatNam.Text = "Aktuelle Datei: "

        Try
            If aktfilename <> "" Then

                Using objReader As StreamReader = File.OpenText(aktfilename)
                    Dim z As String
                    AktDatNam.Text = "Aktuelle Datei: " + aktfilename

                    For ix = 1 To 9
                        AddHexText(" ")
                    Next
                    AddHexText("Flash-Modus AT89Sxxxx")
                    AddHexText("Lösche Zielcontroller")

                    ' The longer timeout covers the replies to each written byte; a missing reply
                    ' raises an error, which the Catch reports.
                    SerialPort1.ReceivedBytesThreshold = 10
                    SerialPort1.ReadTimeout = 2500
                    ' Erases the chip and waits three DTime_hi pauses before the first record is
                    ' sent.
                    befehl = "1"
                    SerialPort1.Write(befehl, 0, 1)  'löschen stellen
                    delay(DTime_hi)
                    delay(DTime_hi)
                    delay(DTime_hi)

                    ' Seconds since midnight from DateAndTime.Timer; the Finally block subtracts
                    ' it to get the duration.
                    startzeit = DateAndTime.Timer

                    AddHexText("Start Flashvorgang")
                    AddHexText("Datenbytes gesamt: " + Str(anzHexBytes))

                    z = objReader.ReadLine()  'lese aktuelle zeile
                    fehleranz = 0

                    ' Stops at the end of the file or at the first type 01 record. Lines without a
                    ' colon and other record types are skipped.
                    While Not z Is Nothing And stopgefunden = False ' ausführen bis ende oder stop-code

                        If z.StartsWith(":") Then
                            If z.Substring(7, 2) = "00" Then

                                AddHexText(z)

                                ' Sends the count as "3", a fixed high pair "00", and the low pair
                                ' as record count minus one. Example: ":03000000020030CB" sends
                                ' "02". Each parameter's echo and sync characters are read and
                                ' dropped.
                                befehl = "3"
                                SerialPort1.Write(befehl, 0, 1)
                                befehl = "00"
                                SerialPort1.Write(befehl, 0, 2) 'highbyte immer 0
                                anzBytes = SerialPort1.ReadChar
                                anzBytes = SerialPort1.ReadChar

                                anzBytes = CInt("&h" + (z.Substring(1, 2))) 'anzahl der bytes eine hexzahl, die ausgelesen werden soll
                                anzBytes = anzBytes - 1
                                SerialPort1.Write(dez2hex(anzBytes), 0, 2)
                                anzBytes = SerialPort1.ReadChar
                                anzBytes = SerialPort1.ReadChar


                                ' Address high and low pairs come straight from the line's
                                ' characters 3–4 and 5–6.
                                befehl = "2"
                                SerialPort1.Write(befehl, 0, 1)
                                SerialPort1.Write(z.Substring(3, 2)) 'high byte
                                anzBytes = SerialPort1.ReadChar 'echoausgleich
                                anzBytes = SerialPort1.ReadChar 'sync


                                SerialPort1.Write(z.Substring(5, 2)) 'lowbyte 
                                anzBytes = SerialPort1.ReadChar 'echo
                                anzBytes = SerialPort1.ReadChar 'sync


                                ' "6" enters data mode. In the example line (17−11)/2−1 = 2, so
                                ' datenindex runs 0..2 and sends three bytes, starting at
                                ' character 9.
                                befehl = "6"
                                SerialPort1.Write(befehl, 0, 1)
                                zeilenfehler = 0

                                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                ' lesen
                                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                                For datenindex = 0 To (z.Length - grenze) / 2 - 1

                                    ' Each byte goes out as two separate hex characters. Exactly
                                    ' one reply character is then read, and an "E" counts as a
                                    ' failed byte for this record.
                                    daten = z.Substring(9 + (datenindex * 2), 1)
                                    SerialPort1.Write(daten)
                                    daten = z.Substring(10 + (datenindex * 2), 1)
                                    SerialPort1.Write(daten)

                                    SerialPort1.DiscardOutBuffer()
                                    anzBytes = SerialPort1.ReadChar

                                    If Chr(anzBytes) = "E" Then ' Fehler!!!!
                                        zeilenfehler = zeilenfehler + 1
                                    End If
                                    gesamtbytes = gesamtbytes + 1
                                    ProgressBar1.PerformStep()

                                Next

                                fehleranz = fehleranz + zeilenfehler
                            Else
                                If z.Substring(7, 2) = "01" Then
                                    stopgefunden = True ' code fertig bearbeitet, stop byte gefunden
                                End If
                            End If
                        End If
                        scrolltobottom()
                        z = objReader.ReadLine()

                    End While
                    'close the reader
                    objReader.Close()
                End Using
            End If

        Catch ex As Exception
            ' A read timeout or file error lands here. The summary in Finally still runs, with the
            ' counts reached so far.
            System.Windows.Forms.MessageBox.Show("Fehler " + ex.Message)
        Finally

            ' gib im form den aktuellen daten/titel aus
            AddHexText("-------------------------------------------")
            ' The Finally block runs after success, after a caught error, and when no file was
            ' set.
            AddHexText("MCU               :  " + RealMCUTyp.Text)
            AddHexText("Fehler gesamt     : " + Str(fehleranz))
            AddHexText("Geflashte Bytes   : " + Str(gesamtbytes))

            ProgressBar1.Value = 1
            ' Rounds to two decimals: 3.14159 s becomes 314.159, then 314, then 3.14.
            startzeit = Math.Round((DateAndTime.Timer - startzeit) * 100) / 100
            dauertext = Str(startzeit)
            AddHexText("Dauer Flashvorgang: " + dauertext + " sek")

            'lockbit setzen nach flashen
            If fehleranz = 0 Then
                ' "4" is sent only when no byte was answered with "E". That includes runs ended
                ' early by an error before any "E" arrived.
                befehl = "4"
                SerialPort1.Write(befehl, 0, 1) 'lockbit
            End If
        End Try

    End Sub

#Region "load_save"



    ''' <summary>
    ''' Lets the user pick a HEX file, remembers its name and folder, and parses every line with
    ''' SeparateString in visible mode. That fills HexBytes with the listing and sets anzHexBytes,
    ''' which is then appended as a total.
    ''' </summary>
    Private Sub FileButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileButton.Click

        Dim fstream As Stream = Nothing
        Dim openDialog As New OpenFileDialog()

        openDialog.InitialDirectory = aktpath
        openDialog.Filter = "HEX files (*.HEX)|*.hex|HEX files (*.IHX)|*.ihx|All files (*.*)|*.*"
        openDialog.FilterIndex = 1
        openDialog.RestoreDirectory = True
        ' The label is cleared before the dialog, but aktfilename is not. After a cancel the label
        ' is empty while flashen still uses the earlier file.
        AktDatNam.Text = "aktuelle Datei: "

        If openDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            Try
                ' The dialog's stream is opened only to check that the file can be opened; the
                ' lines are read through a separate reader on the same path, and the stream is
                ' closed in Finally.
                fstream = openDialog.OpenFile()
                If (fstream IsNot Nothing) Then
                    Using objReader As StreamReader = File.OpenText(openDialog.FileName)
                        aktfilename = openDialog.FileName
                        aktpath = Path.GetDirectoryName(aktfilename)  'pfad vom aktuellen namen abtrennen
                        AktDatNam.Text = "Aktuelle Datei: " + aktfilename
                        Dim x As String

                        ' Resetting fensterinhalt here makes the listing replace, rather than
                        ' extend, the text from a previously loaded file.
                        fensterinhalt = "L  ADR  T  HEX-Bytes " + vbCrLf
                        x = objReader.ReadLine()
                        anzHexBytes = 0 'anzahl HEx-Bytes zurücksetzen
                        While Not x Is Nothing 'bis EOF einzeln aus file lesen
                            SeparateString(x, True) 'x zerlegen
                            x = objReader.ReadLine()
                        End While

                        objReader.Close()   'close the file

                        AddHexText("")
                        AddHexText("Datenbytes gesamt: " + Str(anzHexBytes))

                    End Using
                End If

            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show("Lesen von Datenträger nicht möglich! Fehler: " + ex.Message)
            Finally
                If (fstream IsNot Nothing) Then fstream.Close()
            End Try

        End If

    End Sub

#End Region

    ''' <summary>
    ''' Prepares the port settings that every COM menu item later opens with.
    ''' </summary>
    Private Sub Atmel_ISP_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        fensterinhalt = ""
        ' Takes the box text as typed. Only later edits go through BoxTestBye_TextChanged and are
        ' normalized to two hex digits.
        ByeTestProg = BoxTestBye.Text

        SerialPort1.ReadBufferSize = 65536
        ' Matches the "57600" shown in the status text built from baudstring.
        SerialPort1.BaudRate = 57600
        ' Until readcontroller or flashen set their own, a missing reply ends a read after 1 s.
        SerialPort1.ReadTimeout = 1000
        bufferempty = True
    End Sub

    Private Sub FlashButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlashButton.Click
        flashen()

    End Sub

    ''' <summary>
    ''' Sends "4" after dropping unsent output, then pauses DTime_hi; the error handler covers a
    ''' closed port.
    ''' </summary>
    Private Sub ResetButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetButton.Click

        On Error GoTo prtnopen

        ' mcu in reset betriebsart  programm beenden

        SerialPort1.ReceivedBytesThreshold = 1

        SerialPort1.DiscardOutBuffer()
        Dim s As String
        s = "4"
        SerialPort1.Write(s, 0, 1)
        delay(DTime_hi)


        Exit Sub

prtnopen:
        StatusMeldung("Fehler in RS-232:", "COM Port nicht verbunden oder nicht vorhanden", "RS-232")
    End Sub

    ''' <summary>
    ''' Erases with "1" only after Yes. The input and output buffers are discarded and the pause
    ''' runs in both cases, and on a closed port the discard raises the handled error.
    ''' </summary>
    Private Sub ClearButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClearButton.Click

        Dim caption As String = "Warnung"
        Dim message As String = "Ein evtl. bestehendes Programm im Controller wird gelöscht" + vbLf + vbCr + "Wollen Sie das wirklich?"
        Dim buttons As MessageBoxButtons = MessageBoxButtons.YesNo
        Dim result As DialogResult
        Dim s As String

        result = MessageBox.Show(message, caption, buttons)

        On Error GoTo prtnopen
        If result = DialogResult.Yes Then

            SerialPort1.ReceivedBytesThreshold = 1
            s = "1"
            SerialPort1.Write(s, 0, 1)
            delay(90)

        End If

        SerialPort1.DiscardInBuffer()
        SerialPort1.DiscardOutBuffer()

        delay(DTime_hi)

        Exit Sub

prtnopen:
        StatusMeldung("Fehler in RS-232:", "COM Port nicht verbunden oder nicht vorhanden", "RS-232")

    End Sub

    ''' <summary>
    ''' Keeps ByeTestProg as exactly two hex digits for WriteTestISP. An empty box leaves the
    ''' previous value.
    ''' </summary>
    Private Sub BoxTestBye_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BoxTestBye.TextChanged

        Dim inhalt As Byte

        If BoxTestBye.Text <> "" Then
            ' Val stops at the first non-hex character, so "G" gives 0 and then "00". Only the
            ' low byte of a value above FF is kept, e.g. "1FF" gives "FF".
            inhalt = Val("&H" + BoxTestBye.Text) And &HFF
            ByeTestProg = dez2hex(inhalt)
        End If
    End Sub

    Private Sub mcucheck_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mcucheck.Click

        GetAktController()

    End Sub

    ''' <summary>
    ''' Switches to the file/flash view: shows HexBytes and the load, flash, reset and clear
    ''' buttons, and hides the read and save controls.
    ''' </summary>
    Private Sub StatusActiveButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusActiveButton.CheckedChanged

        HexBytes.Visible = True
        BufferBox.Visible = False


        FileButton.Visible = True
        FlashButton.Visible = True
        ResetButton.Visible = True
        ClearButton.Visible = True
        writehexfilebutton.Visible = False
        Adressbutton.Visible = False
        mcuread.Visible = False
    End Sub

    ''' <summary>
    ''' Switches to the read view: shows BufferBox and the address, read and save buttons, and hides
    ''' the flash controls.
    ''' </summary>
    Private Sub BufferActiveButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BufferActiveButton.CheckedChanged
        HexBytes.Visible = False
        BufferBox.Visible = True


        FileButton.Visible = False
        FlashButton.Visible = False
        ResetButton.Visible = False
        ClearButton.Visible = False
        writehexfilebutton.Visible = True
        Adressbutton.Visible = True
        mcuread.Visible = True

    End Sub

    ''' <summary>
    ''' These public accessors let code outside this form read the controller id and set the read
    ''' range and done flag used by readcontroller.
    ''' </summary>
    Public Function getmcutyp() As String
        getmcutyp = mcutyp
    End Function

    Public Sub setreadstartadress(ByVal i As Integer)
        readstartadress = i
    End Sub

    Public Sub setreadendadress(ByVal i As Integer)
        readendadress = i
    End Sub

    Public Sub setreadisdone(ByVal b As Boolean)
        readisdone = b
    End Sub

    Private Sub mcuread_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mcuread.Click

        readcontroller()

    End Sub


    ''' <summary>
    ''' Resets the read range and done flag, switches to the buffer view, queries the controller,
    ''' and opens GetAdresses without waiting. Show returns at once, so the read itself is started
    ''' by the mcuread button.
    ''' </summary>
    Private Sub Adressbutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Adressbutton.Click

        Dim getreadadressform As New GetAdresses

        readisdone = False
        readstartadress = 0
        readendadress = 0
        BufferActiveButton.Checked = True


        GetAktController()
        ' This is the only place in the class that sets Adressbutton.Enabled.
        Adressbutton.Enabled = False ' verhindert fehler bei inaktivem mcu
        getreadadressform.Show()

    End Sub

    ''' <summary>
    ''' Saves the last read as an Intel HEX file. It refuses before any successful read, asks for a
    ''' path, regenerates the text with writehexfile, and overwrites the chosen file with it.
    ''' </summary>
    Private Sub writehexfilebutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles writehexfilebutton.Click

        ' variable definieren für  savefiledialog
        Dim saveDialog As New SaveFileDialog()
        Dim fstream As Stream
        Dim dateipfad As String = ""


        If bufferempty = True Then
            StatusMeldung("Bufferspeicher leer:", "Es wurde noch kein MC gelesen", "Hex-speichern")
            Exit Sub
        End If

        'variablen und filedialogfenster konfigurieren
        saveDialog.Filter = "HEX files (*.hex)|*.hex|IHX files (*.ihx)|*.ihx|All files (*.*)|*.*"
        saveDialog.FilterIndex = 1
        saveDialog.RestoreDirectory = True

        'fenster öffnen
        If saveDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Opening and closing the dialog's stream creates or empties the file before
            ' WriteAllText fills it.
            fstream = saveDialog.OpenFile()
            If (fstream IsNot Nothing) Then
                fstream.Close()
            End If
        End If
        ' After a cancel FileName stays empty, so nothing is generated or written.
        dateipfad = saveDialog.FileName

        If dateipfad <> "" Then
            ' The HEX text is regenerated from chararray on every save, so it always reflects the
            ' latest read.
            writehexfile()
            My.Computer.FileSystem.WriteAllText(dateipfad, intelhexstring, False)
            BufferBox.Text = "Intel HEX-Format" + vbCrLf + vbCrLf + intelhexstring + vbCrLf + "Hex-Datei schreiben beendet..."
        End If

    End Sub
End Class
