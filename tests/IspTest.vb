Imports System.Reflection
Imports ispprog0._1c1

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Opens the program's main form as My.Forms holds it, and answers the modal dialogs that a job
''' opens as a person would: a message box by its button, a file dialog by typing the path into
''' its file name box first ("Open|/tmp/a.hex"). A dialog that no answer waits for is shut by its
''' first button; every message box text lands in Shown.
''' </summary>
Public MustInherit Class IspTest
    Implements IDisposable

    Protected ReadOnly isp As Atmel_ISP = Global.ispprog0._1c1.My.MyProject.Forms.Atmel_ISP
    Protected ReadOnly Shown As New List(Of String)
    Private ReadOnly answers As New Queue(Of String)
    Private WithEvents dialogs As New Timer With {.Interval = 100, .Enabled = True}

    Public Sub New()
        isp.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        dialogs.Stop()
        isp.Close()
    End Sub

    Protected Sub Answer(ByVal ParamArray texts() As String)
        For Each text As String In texts
            answers.Enqueue(text)
        Next
    End Sub

    Private Sub dialogs_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles dialogs.Tick
        Dim dialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal)
        If dialog Is Nothing Then Exit Sub
        Dim parts() As String = If(answers.Count > 0, answers.Dequeue(), "").Split("|"c)
        Dim text As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If text IsNot Nothing Then Shown.Add(CStr(text.GetValue(dialog)).TrimEnd())
        Dim controls = dialog.Controls.Cast(Of Control)()
        If parts.Length > 1 Then controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = parts(1)
        controls.OfType(Of Button)().First(Function(b) parts(0) = "" Or b.Text = parts(0)).PerformClick()
    End Sub

    Protected Function Field(ByVal name As String) As Object
        Return GetType(Atmel_ISP).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(isp)
    End Function

    ' Reads the range through the program's own read button, as Adresse and OK would set it.
    Protected Function ReadBack(ByVal start As Integer, ByVal last As Integer) As String
        isp.setreadstartadress(start)
        isp.setreadendadress(last)
        isp.BufferActiveButton.PerformClick()
        isp.mcuread.PerformClick()
        Return isp.BufferBox.Text
    End Function

End Class
