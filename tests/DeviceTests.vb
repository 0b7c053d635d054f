Imports System.IO
Imports ispprog0._1c1

' Runs against the programmer's stand-in: stubs/device.sh ties COM1 to one that answers chip ID
' 69, COM2 to one that answers the unknown ID 12 and COM3 to a programmer that never answers.
Public Class DeviceTests
    Inherits IspTest

    ''' <summary>
    ''' Message the program shows when a job finds no answering port. Several tests compare Shown
    ''' against it.
    ''' </summary>
    Const NoPort As String = "Fehler in RS-232:  COM Port nicht verbunden oder nicht vorhanden"

    <Fact>
    Public Sub PortMenuConnectsAndDisconnects()
        isp.COM1ToolStripMenuItem.PerformClick()
        Assert.True(isp.SerialPort1.IsOpen)
        ' Picking a port opens it at once and writes its settings into ComStatus.
        Assert.Equal(" COM1 - 57600 Baud - 8 Bit - Parity none", isp.ComStatus.Text)

        isp.TrennenToolStripMenuItem.PerformClick()
        Assert.False(isp.SerialPort1.IsOpen)
        Assert.Equal(" nicht verbunden", isp.ComStatus.Text)

        isp.COM1ToolStripMenuItem.PerformClick()
        isp.COM4ToolStripMenuItem.PerformClick()
        Assert.False(isp.SerialPort1.IsOpen)
        Assert.Equal(" nicht verbunden", isp.ComStatus.Text)
        Assert.Equal({NoPort}, Shown)
    End Sub

    <Fact>
    Public Sub McuCheckNamesKnownChipsOnly()
        isp.COM1ToolStripMenuItem.PerformClick()
        isp.mcucheck.PerformClick()
        ' Chip ID 69 maps to a chip name. ID 12 from COM2 maps to none, yet getmcutyp still
        ' returns the raw answer.
        Assert.Equal("AT89S51 / S52", isp.RealMCUTyp.Text)

        isp.COM2ToolStripMenuItem.PerformClick()
        isp.mcucheck.PerformClick()
        Assert.Equal("--- keine ---", isp.RealMCUTyp.Text)
        Assert.Equal("12", isp.getmcutyp())

        isp.COM3ToolStripMenuItem.PerformClick()
        isp.mcucheck.PerformClick()
        ' A programmer that stays silent is reported the same way as a missing port.
        Assert.Equal({NoPort}, Shown)
    End Sub

    <Fact>
    Public Sub FlashWritesTheFileIntoTheChip()
        Dim hex As String = Path.GetTempFileName()
        ' The second record's checksum is 02+00+33+00+41+42 = B8h, and 100h - B8h = 48h. The
        ' trailing empty line is part of the input, and the later Assert.Empty(Shown) shows it
        ' raises no message.
        File.WriteAllLines(hex, {":0300300002337A1E", ":02003300414248", ":00000001FF", ""})
        isp.COM1ToolStripMenuItem.PerformClick()
        isp.FlashButton.PerformClick()
        ' With no file loaded, the flash job still runs and reports zero bytes.
        Assert.Contains("Geflashte Bytes   :  0", isp.HexBytes.Text)
        Answer("Open|" + hex)
        isp.FileButton.PerformClick()
        isp.FlashButton.PerformClick()

        ' Five bytes are flashed: three from the record at 0030h and two from the one at 0033h, so
        ' they read back contiguously from 0030h.
        Assert.Contains("MCU               :  AT89S51 / S52" + vbCrLf + "Fehler gesamt     :  0" + vbCrLf + "Geflashte Bytes   :  5", isp.HexBytes.Text)
        Assert.Contains("0030: 02337A4142", ReadBack(&H30, &H34))
        Assert.Empty(Shown)

        File.Delete(hex)
        ' With the file deleted, flashing again gives a single message that starts with Fehler.
        isp.StatusActiveButton.PerformClick()
        isp.FlashButton.PerformClick()
        Assert.StartsWith("Fehler ", Shown.Single())
    End Sub

    <Fact>
    Public Sub EraseAsksFirstAndClearsTheChip()
        isp.COM1ToolStripMenuItem.PerformClick()
        ' Startbutton consumes Yes and OK to write its test program. The erase question then gets
        ' No, so those bytes stay on the chip.
        Answer("Yes", "OK", "No")
        isp.Startbutton.PerformClick()
        isp.ClearButton.PerformClick()
        Assert.Contains("0000: 758055", ReadBack(0, 2))

        Answer("Yes")
        isp.StatusActiveButton.PerformClick()
        isp.ClearButton.PerformClick()
        Assert.Contains("0000: FFFFFF", ReadBack(0, 2))

        isp.TrennenToolStripMenuItem.PerformClick()
        Answer("No")
        isp.StatusActiveButton.PerformClick()
        isp.ClearButton.PerformClick()
        ' Once the port is disconnected, the erase attempt ends with the port message.
        Assert.Equal(NoPort, Shown.Last())
    End Sub

    <Fact>
    Public Sub ResetRunsTheChipAndWithoutPortSaysSo()
        isp.COM1ToolStripMenuItem.PerformClick()
        isp.ResetButton.PerformClick()
        ' With a port open, reset shows no message at all.
        Assert.Empty(Shown)

        isp.TrennenToolStripMenuItem.PerformClick()
        isp.ResetButton.PerformClick()
        Assert.Equal({NoPort}, Shown)
    End Sub

    <Fact>
    Public Sub TestProgramCarriesTheTypedByteAt0002()
        isp.COM1ToolStripMenuItem.PerformClick()
        isp.BoxTestBye.Text = "a"
        Answer("Yes", "OK")
        isp.Startbutton.PerformClick()

        Assert.Equal("Fehler:   0", Shown.Last())
        ' The typed a is taken as hex and lands as 0Ah at address 0002, and the job reports zero
        ' errors.
        Assert.Contains("0000: 75800A80FE", ReadBack(0, 4))

        isp.BoxTestBye.Text = "1FF"
        ' Only the last two hex digits of a longer entry are kept, so 1FF becomes FF.
        Assert.Equal("FF", Field("ByeTestProg"))
    End Sub

    <Fact>
    Public Sub ReadShowsAHexDumpAndRefusesAnEndBelowTheStart()
        isp.COM1ToolStripMenuItem.PerformClick()
        Answer("Yes")
        isp.ClearButton.PerformClick()
        ' The range 0 to 11h is 12h bytes. The first line holds sixteen bytes as 32 hex digits,
        ' four spaces, then the same bytes as characters (FFh shown as ChrW(255)). The remaining
        ' two bytes follow on a line at 0010h.
        Assert.Contains("0000: " + New String("F"c, 32) + "    " + New String(ChrW(255), 16) + vbCrLf + "0010: FFFF", ReadBack(0, &H11))

        ReadBack(5, 4)
        ' Start 5 above end 4 is refused with its own message instead of a read.
        Assert.Equal("Fehler im Adressbereich:  Endadresse ist kleiner als Anfangsadresse", Shown.Last())

        ' The stand-in's 8K end lies halfway through this range, so only half of it arrives.
        ReadBack(&H1FF0, &H200F)
        ' The short answer is reported with the port message, yet the port stays usable: the chip
        ' check afterwards still names the chip.
        Assert.Equal(NoPort, Shown.Last())
        isp.mcucheck.PerformClick()
        Assert.Equal("AT89S51 / S52", isp.RealMCUTyp.Text)

        isp.COM3ToolStripMenuItem.PerformClick()
        ReadBack(0, 1)
        ' A silent programmer makes even a two-byte read end with the port message.
        Assert.Equal(NoPort, Shown.Last())
    End Sub

    <Fact>
    Public Sub SaveWritesWhatWasReadAsIntelHex()
        isp.BufferActiveButton.PerformClick()
        isp.writehexfilebutton.PerformClick()
        ' Saving before any read is refused with a single message.
        Assert.Equal("Bufferspeicher leer:  Es wurde noch kein MC gelesen", Shown.Single())

        Dim hex As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() + ".hex")
        isp.COM1ToolStripMenuItem.PerformClick()
        isp.BoxTestBye.Text = "41"
        Answer("Yes", "OK")
        isp.Startbutton.PerformClick()
        ReadBack(0, &H11)
        Answer("Save|" + hex)
        isp.writehexfilebutton.PerformClick()

        ' Eighteen bytes were read, so the file holds a 10h-byte record at 0000h and a 2-byte
        ' record at 0010h, each with its checksum, then the end record. Byte 0002 is 41h, as
        ' typed.
        Assert.Equal({":1000000075804180FEFFFFFFFFFFFFFFFFFFFFFF47", ":02001000FFFFF0", ":00000001FF"}, File.ReadAllLines(hex))
    End Sub

End Class
