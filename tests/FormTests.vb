Imports System.IO
Imports ispprog0._1c1

Public Class FormTests
    Inherits IspTest

    <Fact>
    Public Sub StartOpensTheLaidOutMainWindow()
        ' Closes the form the base constructor showed, because the application's Main below opens
        ' the main form itself.
        isp.Close()
        Dim main As Form = Nothing
        Dim logo As System.Drawing.Image = Nothing
        Dim outside As New List(Of String)
        Dim check As Action(Of Control) = Nothing
        ' The lambda is declared first as Nothing so it can call itself. It walks every nested
        ' control and collects each one whose bounds reach outside its parent's client area.
        check = Sub(parent)
                    For Each c As Control In parent.Controls
                        If Not parent.ClientRectangle.Contains(c.Bounds) Then outside.Add(c.Name)
                        check(c)
                    Next
                End Sub
        ' Main runs the message loop and returns only once the form closes. The checks therefore
        ' run from this timer inside that loop and close the form at the end.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               t.Stop()
                               main = Application.OpenForms(0)
                               ' The logo and layout are taken while the form is still open.
                               logo = CType(main, Atmel_ISP).isplogo.Image
                               check(main)
                               main.Close()
                           End Sub
        t.Start()
        Global.ispprog0._1c1.My.MyApplication.Main(New String() {})

        Dim shown As Atmel_ISP = Assert.IsType(Of Atmel_ISP)(main)
        Assert.NotNull(logo)
        Assert.Equal("Flashen", shown.FlashButton.Text)
        Assert.Empty(outside)
    End Sub

    <Fact>
    Public Sub OpenHexFileListsEachRecordAndCatchesAWrongChecksum()
        Dim hex As String = Path.GetTempFileName()
        ' The second record's checksum should be 48h (02+00+33+00+41+42 = B8h, and 100h - B8h =
        ' 48h), so 47h is wrong.
        File.WriteAllLines(hex, {":0300300002337A1E", ":02003300414247", ":00000001FF"})
        Answer("Open|" + hex)
        isp.FileButton.PerformClick()

        Assert.Equal("Aktuelle Datei: " + hex, isp.AktDatNam.Text)
        ' Each record is listed as count, address, type, data and checksum, then its bytes as text
        ' with unprintable ones shown as dots: 02h 33h 7Ah gives .3z.
        Assert.Contains("03 0030 00 02337A 1E | .3z" + vbCrLf + "02 0033 00 4142 48 | AB", isp.HexBytes.Text)
        Assert.Contains("Datenbytes gesamt:  5", isp.HexBytes.Text)
        ' The wrong checksum sets fehlercode to 1, while the file is still listed.
        Assert.Equal(CByte(1), Field("fehlercode"))
    End Sub

    <Fact>
    Public Sub ViewButtonsSwitchBetweenStatusAndBuffer()
        isp.BufferActiveButton.PerformClick()
        ' The buffer view shows the read controls and hides the status-view ones, and
        ' StatusActiveButton reverses this.
        Assert.True(isp.BufferBox.Visible And isp.Adressbutton.Visible And isp.mcuread.Visible And isp.writehexfilebutton.Visible)
        Assert.False(isp.HexBytes.Visible Or isp.FileButton.Visible Or isp.FlashButton.Visible Or isp.ResetButton.Visible Or isp.ClearButton.Visible)

        isp.StatusActiveButton.PerformClick()
        Assert.True(isp.HexBytes.Visible And isp.FileButton.Visible And isp.FlashButton.Visible And isp.ResetButton.Visible And isp.ClearButton.Visible)
        Assert.False(isp.BufferBox.Visible Or isp.Adressbutton.Visible Or isp.mcuread.Visible Or isp.writehexfilebutton.Visible)
    End Sub

    <Fact>
    Public Sub AddressFormStoresTheReadRange()
        isp.BufferActiveButton.PerformClick()
        isp.Adressbutton.PerformClick()
        ' The address form disables its caller's button until it closes.
        Assert.False(isp.Adressbutton.Enabled)

        Dim range As GetAdresses = Application.OpenForms.OfType(Of GetAdresses)().Single()
        range.StartBox.Text = "10"
        ' Entries are hex without a prefix: 10 and 1f become 0010h and 001Fh in the read header.
        range.EndBox.Text = "1f"
        range.OKButton.PerformClick()
        ' OK closes the form, and closing re-enables the button.
        Assert.True(isp.Adressbutton.Enabled)

        isp.mcuread.PerformClick()
        Assert.Contains("Startadresse: 0010h" + vbCrLf + "Endadresse  : 001Fh", isp.BufferBox.Text)
    End Sub

End Class
