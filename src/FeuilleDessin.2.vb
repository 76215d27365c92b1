Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Drawing.Graphics
Imports System.Drawing.Drawing2D
Partial Public Class FeuilleDessin
	Inherits System.Windows.Forms.Form
#Region "Déclarations des composants réalisés sur cette feuille"

#End Region

End Class
