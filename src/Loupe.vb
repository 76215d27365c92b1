Imports DESSIN.ModuleGéométrie

Public Class Loupe

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Each paint clips the control to an ellipse filling its bounds, then draws three grey rings
    ''' that darken from 250 at inset 20 to 230 at the rim.
    ''' </summary>
    Private Sub Loupe_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim stylo As Pen
        Dim ellipse As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath
        Dim Ancienne As Region = Region

        ' Limite le contrôle au disque.
        ellipse.AddEllipse(0, 0, Width, Height)
        Region = New Region(ellipse)
        ' The old region is disposed only after the new one is assigned, so the region still
        ' attached to the control is never freed.
        If Ancienne IsNot Nothing Then Ancienne.Dispose()

        ' Dessin du fond
        stylo = New Pen(Color.FromArgb(250, 250, 250))
        stylo.Width = 11
        e.Graphics.DrawEllipse(stylo, 20, 20, Width - 40, Height - 40)
        stylo.Color = Color.FromArgb(245, 245, 245)
        stylo.Width = 11
        e.Graphics.DrawEllipse(stylo, 10, 10, Width - 20, Height - 20)
        stylo.Color = Color.FromArgb(230, 230, 230)
        stylo.Width = 3
        e.Graphics.DrawEllipse(stylo, 2, 2, Width - 4, Height - 4)
        stylo.Dispose()
        ellipse.Dispose()
    End Sub

    Public Property centre()
        Get
            ' Each read builds a new Po1, so changing the returned value does not move the
            ' control; assign the whole property instead.
            centre = New Po1
            ' This is the centre in parent coordinates; Left 70 and Width 60 give X 100.
            centre.X = Left + Width / 2
            centre.Y = Top + Height / 2
        End Get
        Set(ByVal Value)
            ' Values other than Po1 are ignored.
            If TypeOf Value Is Po1 Then
                ' The reverse of Get: X 100 with Width 60 puts Left at 70.
                Left = Value.x - Width / 2
                Top = Value.y - Height / 2
            End If
        End Set
    End Property

End Class
