Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Partial Public Class FeuilleDessin
    Inherits System.Windows.Forms.Form
End Class
