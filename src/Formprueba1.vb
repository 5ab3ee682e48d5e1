''' <summary>
''' A form that fills a combo box with three fixed entries on load, gives its buttons and check box
''' a hover effect, and lets a track bar set how opaque a black backdrop on Picture2 is. Each hover
''' pair works together: MouseMove sets the highlight, either an orange or red text color or a
''' second resource image, and MouseLeave restores white text or the first image. The track bar and
''' Button12 handlers force an immediate repaint after changing what is shown.
''' </summary>
Public Class Formprueba1

    Private Sub Formprueba1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
      ' Clearing first means a repeated Load leaves exactly the three entries rather than
      ' duplicates.
      Combo1.Items.Clear()
      Combo1.Items.Add("111")
      Combo1.Items.Add("222")
      Combo1.Items.Add("333")
      ' Once these six lines have run, both pictures end up visible and enabled.
      Picture1.Enabled = False
      Picture2.Enabled = False
      Picture1.Visible = True
      Picture2.Visible = True
      Picture1.Enabled = True
      Picture2.Enabled = True
    End Sub

    Private Sub Button10_MouseLeave(sender As Object, e As EventArgs) Handles Button10.MouseLeave
      Button10.ForeColor = Color.White
    End Sub

    Private Sub Button10_MouseMove(sender As Object, e As MouseEventArgs) Handles Button10.MouseMove
      Button10.ForeColor = Color.Orange
    End Sub

    Private Sub Button11_MouseLeave(sender As Object, e As EventArgs) Handles Button11.MouseLeave
      Button11.ForeColor = Color.White
    End Sub

    Private Sub Button11_MouseMove(sender As Object, e As MouseEventArgs) Handles Button11.MouseMove
      Button11.ForeColor = Color.Orange
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged

    End Sub

    Private Sub CheckBox1_MouseLeave(sender As Object, e As EventArgs) Handles CheckBox1.MouseLeave
      CheckBox1.ForeColor = Color.White
    End Sub

    Private Sub CheckBox1_MouseMove(sender As Object, e As MouseEventArgs) Handles CheckBox1.MouseMove
      CheckBox1.ForeColor = Color.Orange
    End Sub

    Private Sub boton1_MouseLeave(sender As Object, e As EventArgs) Handles boton1.MouseLeave
      boton1.ForeColor = Color.White
    End Sub

    Private Sub boton1_MouseMove(sender As Object, e As MouseEventArgs) Handles boton1.MouseMove
      boton1.ForeColor = Color.Orange
    End Sub

    Private Sub boton2_MouseLeave(sender As Object, e As EventArgs) Handles boton2.MouseLeave
      boton2.ForeColor = Color.White
    End Sub

    Private Sub boton2_MouseMove(sender As Object, e As MouseEventArgs) Handles boton2.MouseMove
      boton2.ForeColor = Color.Orange
    End Sub

    Private Sub boton13_MouseLeave(sender As Object, e As EventArgs) Handles boton13.MouseLeave
      ' Background images swap between two resources, so the hovered and normal images must stay
      ' paired.
      boton13.BackgroundImage = My.Resources.graficos_1
    End Sub

    Private Sub boton13_MouseMove(sender As Object, e As MouseEventArgs) Handles boton13.MouseMove
      boton13.BackgroundImage = My.Resources.graficos_2
    End Sub

    Private Sub Boton12_MouseLeave(sender As Object, e As EventArgs) Handles Boton12.MouseLeave
      Boton12.BackgroundImage = My.Resources.puntos_1
      Boton12.ForeColor = Color.White
    End Sub

    Private Sub Boton12_MouseMove(sender As Object, e As MouseEventArgs) Handles Boton12.MouseMove
      Boton12.BackgroundImage = My.Resources.puntos_2
      ' Unlike the other controls, Boton12 highlights in red and also swaps its image.
      Boton12.ForeColor = Color.Red
    End Sub

    Private Sub DataRepeater1_CurrentItemIndexChanged(sender As Object, e As EventArgs)
      
    End Sub

    Private Sub TrackBar1_Scroll(sender As Object, e As EventArgs) Handles TrackBar1.Scroll

    End Sub

    Private Sub TrackBar1_ValueChanged(sender As Object, e As EventArgs) Handles TrackBar1.ValueChanged
      ' The track bar value is used directly as alpha, which must lie between 0 and 255. For
      ' example, 0 gives fully transparent black and 128 gives half-transparent black.
      Picture2.BackColor = Color.FromArgb(TrackBar1.Value, Color.Black)
      Label9.Refresh()
      ' Refresh repaints now, and DoEvents runs queued messages, so the change shows while the
      ' thumb is still being dragged.
      Me.Refresh()
      Application.DoEvents()
    End Sub

  Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
    ' Label9 is shown and repainted in the same way as the track bar change.
    Label9.Visible = True
    Label9.Refresh()
    Me.Refresh()
    Application.DoEvents()
  End Sub
End Class
