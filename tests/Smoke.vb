Public Class Smoke
    <Fact>
    Public Sub Opens()
        Dim frm As Form = DLLModule.OpenForm({"IXVOTIA"})
        frm.Show()
        Application.DoEvents()
        Dim bmp As New Drawing.Bitmap(frm.Width, frm.Height)
        frm.DrawToBitmap(bmp, New Drawing.Rectangle(0, 0, frm.Width, frm.Height))
        bmp.Save("/tmp/shot.png")
        For Each f In frm.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Next
        frm.Close()
    End Sub
End Class
