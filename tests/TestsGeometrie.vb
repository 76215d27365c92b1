Imports DESSIN.ModuleGéométrie

''' <summary>
''' Les règles de ModuleGéométrie sur lesquelles reposent les outils.
''' </summary>
Public Class TestsGeometrie

    Private Shared Function Lps(ByVal Orientation As Double) As Ellipse
        Lps.Rayon = 10 : Lps.Rapport = 0.5 : Lps.Orientation = Orientation : Lps.u1 = 2 * Math.PI
    End Function

    Private Shared Sub Égal(ByVal X As Double, ByVal Y As Double, ByVal P As Po1, Optional ByVal Chiffres As Integer = 9)
        Assert.Equal(X, P.X, Chiffres)
        Assert.Equal(Y, P.Y, Chiffres)
    End Sub

    <Fact>
    Sub Intersections_DroitesEtCercles()
        Égal(5, 0, Intersect2Drt(Drt(0, 0, 10, 0), Drt(5, -5, 5, 5)))
        ' Deux parallèles : le milieu de la fin de l'une et du début de l'autre.
        Égal(6, 1, Intersect2Drt(Drt(0, 0, 10, 0), Drt(2, 2, 12, 2)))
        ' Des deux points, celui qui est près du clic ; une droite qui manque le cercle donne
        ' son point le plus proche du centre.
        Égal(-5, 0, IntersectionDroiteCercle(New Po1(-4, 1), Drt(0, 0, 10, 0), Crc(0, 0, 5)))
        Égal(3, -4, IntersectionDroiteCercle(New Po1(3, -3), Drt(3, 0, 3, 10), Crc(0, 0, 5)))
        Égal(0, 7, IntersectionDroiteCercle(New Po1(0, 0), Drt(0, 7, 10, 7), Crc(0, 0, 5)))
        Égal(4, -3, Intersection2Cercles(New Po1(4, -2), Crc(0, 0, 5), Crc(8, 0, 5)))
        Égal(0, 0, Intersection2Cercles(New Po1(4, 0), Crc(0, 0, 2), Crc(8, 0, 2)))
        ' Le repérage prend les deux objets les plus proches du clic, puis leur croisement.
        Dim Droites As New Collection
        Droites.Add(Drt(0, 10, 100, 10))
        Droites.Add(Drt(40, 0, 40, 100))
        Dim Cercles As New Collection
        Cercles.Add(Crc(80, 10, 5))
        Égal(40, 10, RepèreIntersection(New Po1(41, 11), Droites, Cercles, Nothing, Nothing))
        Égal(75, 10, RepèreIntersection(New Po1(74, 11), Droites, Cercles, Nothing, Nothing))
    End Sub

    <Fact>
    Sub Intersections_EllipsesEtCourbes()
        Égal(6, 4, IntersectionDroiteEllipse(New Po1(6, 5), Drt(6, 0, 6, 1), Lps(0)), 2)
        Égal(Math.Sqrt(52), Math.Sqrt(12), IntersectionCercleEllipse(New Po1(7, 3), Crc(0, 0, 8), Lps(0)), 2)
        Égal(Math.Sqrt(20), Math.Sqrt(20), Intersection2Ellipses(New Po1(4, 4), Lps(0), Lps(Math.PI / 2)), 2)
        Dim Montante As Courbe = Crb(0, 0, 10, 10)
        Égal(4, 4, IntersectionDroiteCourbe(New Po1(4, 4), Drt(4, 0, 4, 1), Montante))
        Égal(Math.Sqrt(8), Math.Sqrt(8), IntersectionCercleCourbe(New Po1(3, 3), Crc(0, 0, 4), Montante))
        Égal(5, 5, Intersection2Courbes(New Po1(5, 5), Montante, Crb(0, 10, 10, 0)))
    End Sub

    <Fact>
    Sub Tangentes()
        ' Cercles séparés de rayons 2 et 1 : tangente extérieure ou croisée selon les clics.
        Dim C1 As Cercle = Crc(0, 0, 2)
        Dim C2 As Cercle = Crc(10, 0, 1)
        Dim Ext As Droite = DrtTang2Crcl(New Po1(0, 2), New Po1(10, 1), C1, C2)
        Dim Croisée As Droite = DrtTang2Crcl(New Po1(0, 2), New Po1(10, -1), C1, C2)
        For Each D As Droite In New Droite() {Ext, Croisée}
            Assert.Equal(2.0, DistPD(C1.Centre, D), 6)
            Assert.Equal(1.0, DistPD(C2.Centre, D), 6)
        Next
        Assert.True(Ext.Pt1.Y > 0)
        Assert.True(Croisée.Pt1.Y < 0)
        ' Un cercle dans l'autre n'a pas de tangente commune.
        Assert.Equal(0.0, DrtTang2Crcl(New Po1(0, 2), New Po1(0, 1), C1, Crc(0, 0, 1)).Pt1.X)
        ' Depuis un point : le point de contact le plus proche du clic ; du dedans, rien.
        Dim T As Droite = DrtTangCrcl(New Po1(10, 0), New Po1(1, 2), Crc(0, 0, 5))
        Égal(2.5, Math.Sqrt(18.75), T.Pt0)
        Égal(10, 0, T.Pt1)
        Assert.Equal(0.0, DrtTangCrcl(New Po1(1, 0), New Po1(1, 2), Crc(0, 0, 5)).Pt1.X)
        ' Cercles tangents à des droites.
        Dim Cr As Cercle = CrclTang2DrtR(Drt(0, 0, 10, 0), New Po1(5, 0), Drt(0, 0, 0, 10), New Po1(0, 5), 3)
        Égal(3, 3, Cr.Centre)
        Cr = CrclTang3drt(Drt(0, 0, 10, 0), New Po1(5, 0), Drt(0, 0, 0, 10), New Po1(0, 5), Drt(0, 8, 10, 8), New Po1(5, 8))
        Égal(4, 4, Cr.Centre, 6)
        Assert.Equal(4.0, Cr.Rayon, 6)
        Assert.Equal(7.0, CrclTangDrtCtr(Drt(0, 0, 10, 0), New Po1(3, 7)).Rayon)
        ' Tangent à deux cercles, à l'extérieur des deux ; un rayon décalé nul ne donne rien.
        Cr = CrclTang2CrclR(Crc(0, 0, 2), New Po1(5, 3), Crc(10, 0, 2), New Po1(5, 3), 4)
        Égal(5, Math.Sqrt(11), Cr.Centre)
        Assert.Equal(0.0, CrclTang2CrclR(Crc(0, 0, 2), New Po1(1, 0), Crc(10, 0, 2), New Po1(1, 0), 2).Rayon)
    End Sub

    <Fact>
    Sub CercleTroisPointsEtBissectrice()
        Dim C As Cercle = Cercle3Points(New Po1(0, 0), New Po1(10, 0), New Po1(5, 5))
        Égal(5, 0, C.Centre)
        Assert.Equal(5.0, C.Rayon, 9)
        Dim B As Droite = Bisectrice(Drt(-10, 0, 10, 0), New Po1(5, 0.1), Drt(0, -10, 0, 10), New Po1(0.1, 5))
        Égal(0, 0, B.Pt0)
        Égal(20 / Math.Sqrt(2), 20 / Math.Sqrt(2), B.Pt1)
        B = Bisectrice(Drt(-10, 0, 10, 0), New Po1(5, 0), Drt(0, -10, 0, 10), New Po1(0, -5), 3)
        Égal(3 / Math.Sqrt(2), -3 / Math.Sqrt(2), B.Pt1)
    End Sub

    ''' <summary>
    ''' Parcours : deux points donnent un segment, trois une parabole, plus une suite de morceaux
    ''' qui passent par chaque point donné.
    ''' </summary>
    <Fact>
    Sub Parcours_DeuxTroisEtPlusDePoints()
        Dim C As Courbe = Crb(0, 0, 10, 5)
        Assert.Equal(2, C.Longueur)
        Assert.Equal(5.0, C.Indice(2).Y)
        C = Crb(0, 0, 10, 10, 20, 0)
        Assert.Equal(20.0, C.Indice(C.Longueur).X)
        Assert.Equal(10.0, C.Indice(1 + C.Longueur \ 2).Y, 0)
        Dim XY() As Double = {0, 0, 10, 10, 20, 0, 30, 10, 40, 0}
        C = Crb(XY)
        For I As Integer = 0 To UBound(XY) Step 2
            Dim Trouvé As Boolean = False
            For J As Integer = 1 To C.Longueur
                If Math.Abs(C.Indice(J).X - XY(I)) < 0.000001 And Math.Abs(C.Indice(J).Y - XY(I + 1)) < 0.000001 Then Trouvé = True
            Next
            Assert.True(Trouvé, "point " & XY(I))
        Next
    End Sub

    ''' <summary>
    ''' La parallèle décale chaque segment ; à l'intérieur d'un virage serré, la boucle que font
    ''' les segments décalés est coupée.
    ''' </summary>
    <Fact>
    Sub CourbeParallèle_DécaleEtCoupeLaBoucle()
        Dim C As Courbe = Crb(0, 0, 10, 0, 20, 0)
        Dim P As Courbe = CourbeParallèle(C, 2)
        Assert.Equal(C.Longueur, P.Longueur)
        Assert.Equal(2.0, P.Indice(5).Y, 9)
        C = Crb(0, 0, 10, 10, 20, 0)
        P = CourbeParallèle(C, -8)
        Assert.True(P.Longueur < C.Longueur)
        For I As Integer = 1 To P.Longueur - 3
            For J As Integer = I + 2 To P.Longueur - 1
                Dim D1 As Droite = Drt(P.Indice(I).X, P.Indice(I).Y, P.Indice(I + 1).X, P.Indice(I + 1).Y)
                Dim D2 As Droite = Drt(P.Indice(J).X, P.Indice(J).Y, P.Indice(J + 1).X, P.Indice(J + 1).Y)
                Dim X As Po1 = Intersect2Drt(D1, D2)
                Assert.False(D1.Upoint(X) > 0 And D1.Upoint(X) < 1 And D2.Upoint(X) > 0 And D2.Upoint(X) < 1)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Repère : au-delà de Précision rien n'est repéré ; l'objet exclu est sauté. RepèrePoint :
    ''' sans candidat proche, le clic arrondi au cadrillage ; sans création, le plus proche.
    ''' </summary>
    <Fact>
    Sub Repérage_ToléranceExclusionCadrillage()
        Dim Précédent As Short = Précision
        Try
            Précision = 2
            Cadrillage = 0
            Dim Droites As New Collection
            Droites.Add(Drt(0, 10, 100, 10))
            Droites.Add(Drt(0, 11, 100, 11))
            Dim Points As New Collection
            Points.Add(New Po1(50, 50))
            Dim R As ObjetRepéré = Repère(New Po1(50, 10.2), Points, Droites)
            Assert.Equal("Droite", R.EntitéGéométrique) : Assert.Equal(1, R.Indice)
            R = Repère(New Po1(50, 10.2), Points, Droites, Nothing, Nothing, Nothing, Nothing, Nothing, "Droite", 1)
            Assert.Equal(2, R.Indice)
            Assert.Equal("Rien", Repère(New Po1(50, 20), Points, Droites).EntitéGéométrique)
            Assert.Equal("Point", Repère(New Po1(51, 51), Points, Droites).EntitéGéométrique)
            ' Au-delà de ses bornes, une droite n'est pas repérée.
            Assert.Equal("Rien", Repère(New Po1(101, 10), Nothing, Droites).EntitéGéométrique)
            Égal(50, 50, RepèrePoint(New Po1(51, 51), Points, Droites))
            Égal(30, 30, RepèrePoint(New Po1(30, 30), Points, Droites))
            Cadrillage = 5
            Égal(40, 40, RepèrePoint(New Po1(37.6, 42.4), Points))
            Égal(50, 50, RepèrePoint(New Po1(37.6, 42.4), Points, Nothing, Nothing, Nothing, Nothing, False))
        Finally
            Précision = Précédent
            Cadrillage = 0
        End Try
    End Sub

    <Fact>
    Sub RotationEtConversions()
        Égal(0, 10, Rotation(New Po1(10, 0), New Po1(0, 0), 90))
        Égal(5, 5, Rotation(New Po1(15, 5), New Po1(10, 5), 180))
        ' Angle au sommet de trois points alignés de part et d'autre : un demi-tour.
        Assert.Equal(Math.PI, Angle3points(New Po1(1, 0), New Po1(0, 0), New Po1(-1, 0)), 9)
        Assert.Equal("3.14", Caranum(3.14159))
        Assert.Equal("2", Caranum(2))
        Assert.Equal(3.5, Numcara("3,5"))
        Assert.Equal(12.0, Numcara("12 mm"))
        Assert.Equal(0.0, Numcara("&"))
    End Sub

End Class
