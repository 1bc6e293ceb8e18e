''' <summary>
''' A splash form that zooms a map image out from its centre on each timer tick and closes once the
''' image is at least 800 pixels wide; clicking the crest, map or form closes it sooner.
''' </summary>
Public Class frmPortada
    Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

#End Region

    Private Sub TimerMapa_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerMapa.Tick
        Dim CuantoAnchoIncremento As Integer
        Dim CuantoAltoIncremento As Integer
        PictureMapa.Visible = True
        ' Each side grows by a twentieth of the size, rounded to Integer, and Left shifts by that
        ' amount so the centre stays put; width 100 gives 5, so width becomes 110 and Left drops
        ' 5.
        CuantoAnchoIncremento = PictureMapa.Width / 20
        CuantoAltoIncremento = PictureMapa.Height / 20
        PictureMapa.Width = PictureMapa.Width + (2 * CuantoAnchoIncremento)
        PictureMapa.Left = PictureMapa.Left - CuantoAnchoIncremento
        PictureMapa.Height = PictureMapa.Height + (2 * CuantoAltoIncremento)
        PictureMapa.Top = PictureMapa.Top - CuantoAltoIncremento
        If PictureMapa.Width >= 800 Then
            TimerMapa.Stop()
            Me.Close()
        End If
    End Sub

    Private Sub Pincha(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles PictureEscudo.Click, PictureMapa.Click, MyBase.Click
        Me.Close()
    End Sub

End Class
