''' <summary>
''' Options de la feuille de dessin. FeuilleDessin.MnuOptions_Click la remplit, l'ouvre en modal
''' puis relit ses valeurs, sauf si annulation est vrai.
''' </summary>
Public Class FeuilleOption
    Public annulation As Boolean = False

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Les cinq largeurs normalisées écrivent leur valeur (le Tag du bouton) dans TextBox1, où
    ''' l'appelant la relit.
    ''' </summary>
    Private Sub RadioButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged, RadioButton3.CheckedChanged, RadioButton4.CheckedChanged, RadioButton5.CheckedChanged
        If sender.Checked Then TextBox1.Text = sender.Tag
    End Sub

    Private Sub RadioButton6_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton6.CheckedChanged
        TextBox1.Enabled = RadioButton6.Checked
    End Sub

    Private Sub CocherCadrillage_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CocherCadrillage.CheckedChanged
        PlusMoinsCadrillage.Enabled = CocherCadrillage.Checked
    End Sub

    ''' <summary>
    ''' Chaque image montre une couleur (papier, encre, crayon) ; un clic la fait choisir.
    ''' </summary>
    Private Sub PictureBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click, PictureBox2.Click, PictureBox3.Click
        ColorDialog1.Color = sender.BackColor
        If ColorDialog1.ShowDialog() = DialogResult.OK Then sender.BackColor = ColorDialog1.Color
    End Sub

    Private Sub BoutonPolice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BoutonPolice.Click
        FontDialog1.ShowDialog()
    End Sub

    Private Sub BoutonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BoutonOK.Click
        Me.Close()
    End Sub

    Private Sub BoutonAnnuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BoutonAnnuler.Click
        annulation = True
        Me.Close()
    End Sub

End Class
