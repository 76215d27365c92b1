''' <summary>
''' Plane geometry for interactive drawing: value types for points, vectors, lines, arcs, ellipses,
''' sampled curves, texts and dimensions, with functions that measure, hit-test, snap to, intersect
''' and construct them from clicked points. Lines, arcs and ellipses share one parametric scheme:
''' Pointu turns a parameter u into a point, Upoint turns a point back into u, and u0..u1 bounds the
''' drawn part. The hit-tests therefore first check that a click's parameter lies in range and then
''' compare distances. Courbe holds a polyline whose parameter counts segments. RepèrePoint calls
''' RepèreIntersection, which finds the two shapes nearest the click and dispatches to the matching
''' intersection routine, while the construction functions build tangents and tangent circles mainly
''' from Intersect2Drt and Intersection2Cercles.
''' </summary>
Module ModuleGéométrie
    ''' <summary>
    ''' Used both for radian arcs, where a full circle runs from 0 to 2·Pi, and for the degree
    ''' conversion in Rotation.
    ''' </summary>
    Const Pi = 3.14159265358979

    ''' <summary>
    ''' Bare coordinate pair; it is the element type Courbe stores in its collection and the type
    ''' Parcours reads its control points as.
    ''' </summary>
    Public Structure Coordonnées
        Public X As Double
        Public Y As Double
        Public Sub New(ByVal abscisse As Double, ByVal Ordonnée As Double)
            X = abscisse
            Y = Ordonnée
        End Sub
    End Structure
    ''' <summary>
    ''' A point as drawn: coordinates plus a colour. X and Y read and write through Coor, so the
    ''' same value can be used as a point or handed over as a Coordonnées, as CourbeParallèle does
    ''' with .Coor.
    ''' </summary>
    Public Structure Po1
        Public Coor As Coordonnées
        Public Couleur As System.Drawing.Color
        Public Property X() As Double
            Get
                Return Coor.X
            End Get
            Set(ByVal value As Double)
                Coor.X = value
            End Set
        End Property
        Public Property Y() As Double
            Get
                Return Coor.Y
            End Get
            Set(ByVal value As Double)
                Coor.Y = value
            End Set
        End Property
        Public Sub New(ByVal Abscisse As Double, ByVal Ordonnée As Double)
            Coor.X = Abscisse
            Coor.Y = Ordonnée
        End Sub
        Public Sub New(ByVal Coordonnées As Coordonnées)
            Me.Coor = Coordonnées
        End Sub
    End Structure
    ''' <summary>
    ''' Straight line through Pt0 (u = 0) and Pt1 (u = 1), as P(u) = Pt0 + u·(Pt1 − Pt0). u0 and u1
    ''' bound the drawn piece on that line, so a segment from Pt0 to Pt1 has u0 = 0 and u1 = 1, and
    ''' values outside 0..1 reach beyond the defining points. Couleur, Style and Largeur carry
    ''' drawing attributes only.
    ''' </summary>
    Public Structure Droite
        Public Pt0 As Po1
        Public Pt1 As Po1
        Public u0, u1 As Double
        Public Couleur As System.Drawing.Color
        Public Style() As Single
        Public Largeur As Single
        ''' <summary>
        ''' Origine and Extrémité evaluate the line at u0 and u1, giving the ends of the drawn
        ''' piece; RepèrePoint snaps to them.
        ''' </summary>
        Public ReadOnly Property Origine() As Po1
            Get
                Dim P As Po1
                P.X = u0 * (Pt1.X - Pt0.X) + Pt0.X
                P.Y = u0 * (Pt1.Y - Pt0.Y) + Pt0.Y
                Return P
            End Get
        End Property
        Public ReadOnly Property Extrémité() As Po1
            Get
                Dim P As Po1
                P.X = u1 * (Pt1.X - Pt0.X) + Pt0.X
                P.Y = u1 * (Pt1.Y - Pt0.Y) + Pt0.Y
                Return P
            End Get
        End Property
        ''' <summary>
        ''' Default property, so Drt(u) is the point at parameter u; with Pt0 (0,0) and Pt1 (4,0),
        ''' Drt(0.25) is (1,0).
        ''' </summary>
        Default Public ReadOnly Property Pointu(ByVal u As Double) As Po1
            Get
                Pointu.X = u * (Pt1.X - Pt0.X) + Pt0.X
                Pointu.Y = u * (Pt1.Y - Pt0.Y) + Pt0.Y
            End Get
        End Property
        ''' <summary>
        ''' Inverse of Pointu: the parameter of the foot of the perpendicular from Pt, as the dot
        ''' product of Pt0→Pt with Pt0→Pt1 divided by the squared length. For Pt0 (0,0), Pt1 (4,0)
        ''' and Pt (1,3): 4 / 16 = 0.25. A value within u0..u1 means the point projects onto the
        ''' drawn piece, which is how the hit-test functions filter candidates.
        ''' </summary>
        Public ReadOnly Property Upoint(ByVal Pt As Po1) As Double
            Get
                Dim VD, VP As Vecteur
                VD = New Vecteur(Pt0, Pt1)
                VP = New Vecteur(Pt0, Pt)
                Upoint = ProdScal(VD, VP) / Math.Pow(VD.Longueur, 2)
            End Get
        End Property
    End Structure
    ''' <summary>
    ''' Circle or arc of centre Centre and radius Rayon, parametrised by the angle u in radians from
    ''' the +X axis: P(u) = Centre + Rayon·(cos u, sin u). The arc runs from u0 to u1; the
    ''' construction functions below build full circles with u0 = 0 and u1 = 2·Pi.
    ''' </summary>
    Public Structure Cercle
        Public Centre As Po1
        Public Rayon As Double
        Public u0, u1 As Double
        Public Couleur As System.Drawing.Color
        Public Style() As Single
        Public Largeur As Single
        Public ReadOnly Property Origine() As Po1
            Get
                Origine.X = Centre.X + Rayon * Math.Cos(u0)
                Origine.Y = Centre.Y + Rayon * Math.Sin(u0)
            End Get
        End Property
        Public ReadOnly Property Extrémité() As Po1
            Get
                Extrémité.X = Centre.X + Rayon * Math.Cos(u1)
                Extrémité.Y = Centre.Y + Rayon * Math.Sin(u1)
            End Get
        End Property
        Default Public ReadOnly Property Pointu(ByVal u As Double) As Po1
            Get
                Pointu.X = Me.Centre.X + Me.Rayon * Math.Cos(u)
                Pointu.Y = Me.Centre.Y + Me.Rayon * Math.Sin(u)
            End Get
        End Property
        ''' <summary>
        ''' Polar angle of Pt around the centre, brought into [0, 2·Pi): Atan gives −Pi/2..Pi/2,
        ''' adding Pi handles the left half-plane and adding 2·Pi the lower-right quadrant. Example:
        ''' relative (−1, −1) gives Pi/4 + Pi = 5·Pi/4, relative (1, −1) gives −Pi/4 + 2·Pi =
        ''' 7·Pi/4. A point on the centre returns 0.
        ''' </summary>
        Public ReadOnly Property Upoint(ByVal Pt As Po1) As Double
            Get
                Dim Vecteur As Vecteur
                Vecteur = New Vecteur(Me.Centre, Pt)
                If Vecteur.Longueur > 0 Then
                    ' X = 0 is split off because Atan(Y / X) would divide by zero; that case is
                    ' set directly to Pi/2 or 3·Pi/2 below.
                    If Vecteur.X <> 0 Then
                        Upoint = Math.Atan(Vecteur.Y / Vecteur.X)
                        If Vecteur.X < 0 Then Upoint += Pi
                        If Vecteur.Y < 0 And Vecteur.X > 0 Then Upoint += 2 * Pi
                    Else
                        If Vecteur.Y > 0 Then Upoint = Pi / 2
                        If Vecteur.Y < 0 Then Upoint = 3 * Pi / 2
                    End If
                End If
            End Get
        End Property
    End Structure
    ''' <summary>
    ''' Ellipse or elliptic arc: semi-axis Rayon along the direction Orientation (radians), the
    ''' other semi-axis Rayon·Rapport. The point at parameter u is (Rayon·cos u, Rayon·Rapport·sin
    ''' u) rotated by Orientation and moved to Centre, so u is the parametric angle, not the polar
    ''' angle, once Rapport differs from 1.
    ''' </summary>
    Public Structure Ellipse
        Public Centre As Po1
        Public Rayon As Double
        Public u0, u1 As Double
        Public Rapport As Double
        Public Orientation As Double
        Public Couleur As System.Drawing.Color
        Public Style() As Single
        Public Largeur As Single
        Public ReadOnly Property Origine() As Po1
            Get
                Origine.X = Centre.X + Rayon * Math.Cos(u0) * Math.Cos(Orientation) - Rayon * Math.Sin(u0) * Rapport * Math.Sin(Orientation)
                Origine.Y = Centre.Y + Rayon * Math.Cos(u0) * Math.Sin(Orientation) + Rayon * Math.Sin(u0) * Rapport * Math.Cos(Orientation)
            End Get
        End Property
        Public ReadOnly Property Extrémité() As Po1
            Get
                Extrémité.X = Centre.X + Rayon * Math.Cos(u1) * Math.Cos(Orientation) - Rayon * Math.Sin(u1) * Rapport * Math.Sin(Orientation)
                Extrémité.Y = Centre.Y + Rayon * Math.Cos(u1) * Math.Sin(Orientation) + Rayon * Math.Sin(u1) * Rapport * Math.Cos(Orientation)
            End Get
        End Property
        ''' <summary>
        ''' Same rotation formula as Origine and Extrémité. Example with Rayon 2, Rapport 0.5,
        ''' Orientation 0: u = Pi/2 gives Centre + (0, 1).
        ''' </summary>
        Default Public ReadOnly Property Pointu(ByVal u As Double) As Po1
            Get
                Pointu.X = Centre.X + Rayon * Math.Cos(u) * Math.Cos(Orientation) - Rayon * Math.Sin(u) * Rapport * Math.Sin(Orientation)
                Pointu.Y = Centre.Y + Rayon * Math.Cos(u) * Math.Sin(Orientation) + Rayon * Math.Sin(u) * Rapport * Math.Cos(Orientation)
            End Get
        End Property
        ''' <summary>
        ''' Converts the point's polar angle into the parametric angle Pointu expects: first the
        ''' polar angle around the centre, then Orientation is removed to work in the ellipse's own
        ''' axes, and finally tan u = tan θ / Rapport is solved with a second Atan. The result is
        ''' not brought back into [0, 2·Pi), so callers also test the arc range shifted by 2·Pi. A
        ''' point on the centre returns 0.
        ''' </summary>
        Public ReadOnly Property Upoint(ByVal Pt As Po1) As Double
            Get
                Dim Vecteur As Vecteur
                Vecteur = New Vecteur(Centre, Pt)
                If Vecteur.Longueur > 0 Then
                    If Vecteur.X <> 0 Then
                        Upoint = Math.Atan(Vecteur.Y / Vecteur.X)
                        If Vecteur.X < 0 Then Upoint += Pi
                        ' From here the angle is measured from the Rayon axis instead of from +X.
                        Upoint -= Orientation
                        ' Vecteur is reused as scratch space: (cos θ·Rapport, sin θ) has a polar
                        ' angle equal to the parametric angle, and testing its X sign below
                        ' restores the quadrant that Atan alone loses.
                        Vecteur.X = Math.Cos(Upoint) * Rapport
                        Vecteur.Y = Math.Sin(Upoint)
                        Upoint = Math.Atan(Vecteur.Y / Vecteur.X)
                        If Vecteur.X < 0 Then Upoint = Upoint + Pi
                    Else
                        If Vecteur.Y > 0 Then Upoint = Pi / 2 - Orientation
                        If Vecteur.Y < 0 Then Upoint = 3 * Pi / 2 - Orientation
                    End If
                End If
            End Get
        End Property
    End Structure
    ''' <summary>
    ''' 2D vector for differences of points; Longueur reads the norm and, when set, rescales while
    ''' keeping the direction.
    ''' </summary>
    Public Structure Vecteur
        Public X As Double
        Public Y As Double
        Public Property Longueur() As Double
            Get
                Return Math.Sqrt(Math.Pow(X, 2) + Math.Pow(Y, 2))
            End Get
            Set(ByVal value As Double)
                Dim anc As Double
                anc = Math.Sqrt(Math.Pow(X, 2) + Math.Pow(Y, 2))
                If anc = 0 Then
                Else
                    Me.X = Me.X * value / anc
                    Me.Y = Me.Y * value / anc
                End If
            End Set
        End Property

        ''' <summary>
        ''' The two overloads differ by argument type: two points give their difference (end minus
        ''' start), two vectors give their sum.
        ''' </summary>
        Public Sub New(ByVal Origine As Po1, ByVal Extrémité As Po1)
            Me.X = Extrémité.X - Origine.X
            Me.Y = Extrémité.Y - Origine.Y
        End Sub
        Public Sub New(ByVal V1 As Vecteur, ByVal V2 As Vecteur)
            Me.X = V1.X + V2.X
            Me.Y = V1.Y + V2.Y
        End Sub
    End Structure
    ''' <summary>
    ''' Free curve stored as a polyline: XY holds Coordonnées in order, indexed from 1 like
    ''' Collection. A curve parameter u runs from 0 at the first point to Longueur − 1 at the last,
    ''' its integer part picking the segment and its fraction the position on it; UPoint and PointU
    ''' convert both ways.
    ''' </summary>
    Public Structure Courbe
        Private XY As Collection
        Public Couleur As System.Drawing.Color
        Public Style() As Single
        Public Largeur As Single
        ''' <summary>
        ''' Replaces the stored points with a sampled smooth curve through the control points in
        ''' Value. Fewer than two points leave an empty polyline, two are copied as one segment,
        ''' three give one parabola, and more give a chain of pieces joining each consecutive pair.
        ''' The parameter step is the inverse of a chord length, so longer pieces get more samples.
        ''' </summary>
        Public WriteOnly Property Parcours() As Collection
            Set(ByVal Value As Collection)
                XY = New Collection
                If Value.Count = 1 Then Exit Property
                Dim A, B, C, D, E, F As Double
                Dim P1, P2, P3 As Coordonnées
                If Value.Count = 2 Then
                    XY.Add(New Coordonnées(Value.Item(1).X, Value.Item(1).Y))
                    XY.Add(New Coordonnées(Value.Item(2).X, Value.Item(2).Y))
                End If
                If Value.Count = 3 Then
                    P1 = Value.Item(1)
                    P2 = Value.Item(2)
                    P3 = Value.Item(3)
                    ' Parabola x(u) = A·u² + C·u + P1.X (y likewise with B and D) through P1 at u
                    ' = 0, P2 at u = 1 and P3 at u = 2: A comes from the second difference and C
                    ' makes A + C + P1 equal P2.
                    A = (P3.X + P1.X - 2 * P2.X) / 2
                    C = P2.X - (A + P1.X)
                    B = (P3.Y + P1.Y - 2 * P2.Y) / 2
                    D = P2.Y - (B + P1.Y)
                    Dim U, UP As Double
                    ' Step of 2 / chord length P1–P3: for a chord of 10 the step is 0.2 and u
                    ' takes 11 values from 0 to 2. P3 is appended afterwards so the curve ends
                    ' exactly on it even if the floating step stops short of 2.
                    UP = 2 / Math.Sqrt(Math.Pow(P3.X - P1.X, 2) + Math.Pow(P3.Y - P1.Y, 2))
                    For U = 0 To 2 Step UP
                        XY.Add(New Coordonnées(A * Math.Pow(U, 2) + C * U + P1.X, B * Math.Pow(U, 2) + D * U + P1.Y))
                    Next
                    XY.Add(New Coordonnées(P3.X, P3.Y))
                End If
                If Value.Count > 3 Then
                    ' On commence en calculant la première partie
                    P1 = Value.Item(1)
                    P2 = Value.Item(2)
                    P3 = Value.Item(3)
                    ' The first piece reuses the parabola through the first three points but
                    ' samples only u = 0..1, from point 1 to point 2; its slope at point 2 is (P3
                    ' − P1) / 2, the same direction the first cubic piece starts with.
                    A = (P3.X + P1.X - 2 * P2.X) / 2
                    C = P2.X - (A + P1.X)
                    B = (P3.Y + P1.Y - 2 * P2.Y) / 2
                    D = P2.Y - (B + P1.Y)
                    Dim U, UP As Double
                    UP = 1 / Math.Sqrt(Math.Pow(P2.X - P1.X, 2) + Math.Pow(P2.Y - P1.Y, 2))
                    For U = 0 To 1 Step UP
                        XY.Add(New Coordonnées(A * Math.Pow(U, 2) + C * U + P1.X, B * Math.Pow(U, 2) + D * U + P1.Y))
                    Next
                    ' On enchaine avec les parties milieu
                    Dim J As Integer
                    Dim A0, B0, V0 As Double
                    Dim A1, B1, V1 As Double
                    Dim P0 As Coordonnées
                    ' Each middle piece J joins point J to point J + 1 with a cubic x(u) = A·u³ +
                    ' C·u² + D·u + V0 (y uses B, E, F and V1). Its slope at the start follows the
                    ' direction from point J − 1 to J + 1 and at the end the direction from point
                    ' J to J + 2, so neighbouring pieces meet with the same tangent direction.
                    For J = 2 To Value.Count - 2
                        P0 = Value.Item(J - 1)
                        P1 = Value.Item(J)
                        P2 = Value.Item(J + 1)
                        P3 = Value.Item(J + 2)
                        Dim VP1, VP2, VM1 As Vecteur
                        VP2 = New Vecteur(New Po1(P0), New Po1(P2))
                        VP1 = New Vecteur(New Po1(P3), New Po1(P1))
                        VM1 = New Vecteur(New Po1(P1), New Po1(P2))
                        Dim L2, LM1 As Double
                        ' L2 and LM1 are the lengths of those two neighbour chords divided by the
                        ' current chord, so dividing coordinate differences by them rescales each
                        ' tangent to the current chord's length.
                        L2 = VP2.Longueur / VM1.Longueur
                        LM1 = VP1.Longueur / VM1.Longueur

                        A0 = (P2.X - P0.X) / L2
                        A1 = (P3.X - P1.X) / LM1
                        ' A and C follow from x(0) = P1, x′(0) = A0, x(1) = P2 and x′(1) = A1:
                        ' with D = A0 the value at 1 is A + C + A0 + P1 = P2 and the slope at 1 is
                        ' 3A + 2C + A0 = A1.
                        A = A0 + A1 + 2 * P1.X - 2 * P2.X
                        C = P2.X - (A + A0 + P1.X)
                        D = A0
                        V0 = P1.X
                        B0 = (P2.Y - P0.Y) / L2
                        B1 = (P3.Y - P1.Y) / LM1
                        B = B0 + B1 + 2 * P1.Y - 2 * P2.Y
                        E = P2.Y - (B + B0 + P1.Y)
                        F = B0
                        V1 = P1.Y
                        UP = 1 / Math.Sqrt(Math.Pow(P2.X - P1.X, 2) + Math.Pow(P2.Y - P1.Y, 2))
                        For U = 0 To 1 Step UP
                            XY.Add(New Coordonnées(A * Math.Pow(U, 3) + C * Math.Pow(U, 2) + D * U + V0, B * Math.Pow(U, 3) + E * Math.Pow(U, 2) + F * U + V1))
                        Next
                    Next
                    ' On termine avec la dernière
                    P1 = Value.Item(Value.Count - 2)
                    P2 = Value.Item(Value.Count - 1)
                    P3 = Value.Item(Value.Count)
                    A = (P3.X + P1.X - 2 * P2.X) / 2
                    C = P2.X - (A + P1.X)
                    B = (P3.Y + P1.Y - 2 * P2.Y) / 2
                    D = P2.Y - (B + P1.Y)
                    UP = 1 / Math.Sqrt(Math.Pow(P2.X - P1.X, 2) + Math.Pow(P2.Y - P1.Y, 2))
                    For U = 1 To 2 Step UP
                        XY.Add(New Coordonnées(A * Math.Pow(U, 2) + C * U + P1.X, B * Math.Pow(U, 2) + D * U + P1.Y))
                    Next
                    ' Appending the last control point makes the polyline end exactly on it.
                    XY.Add(New Coordonnées(P3.X, P3.Y))
                End If
            End Set
        End Property

        ''' <summary>
        ''' Number of stored polyline points, 0 before any point is set, so valid curve parameters
        ''' run up to Longueur − 1.
        ''' </summary>
        Public ReadOnly Property Longueur() As Integer
            Get
                If XY Is Nothing Then Return 0
                Return XY.Count
            End Get
        End Property
        'Je fais commencer l'indice à 1 pour être cohérent avec les fonctions 
        Default Public ReadOnly Property Indice(ByVal I As Integer) As Coordonnées
            Get
                If I < 1 Then I = 1
                If I > XY.Count Then I = XY.Count

                Return XY.Item(I)
            End Get
        End Property
        ''' <summary>
        ''' Creates the collection on first use, because a fresh Courbe value has none yet;
        ''' CourbeParallèle builds its whole result through this.
        ''' </summary>
        Public Sub Ajouter(ByVal Coor As Coordonnées)
            If XY Is Nothing Then XY = New Collection
            XY.Add(Coor)
        End Sub
        ''' <summary>
        ''' Curve parameter of the point nearest Pclick: each segment whose perpendicular foot falls
        ''' within it is tried, and the one with the smallest perpendicular distance gives (segment
        ''' number − 1) + fraction. Example: a foot 0.25 of the way from point 3 to point 4 gives
        ''' 2.25. When no segment qualifies the result is 0.
        ''' </summary>
        Public ReadOnly Property UPoint(ByVal Pclick As Po1) As Double
            Get
                Dim I As Integer
                Dim D As Double
                Dim Lg As Double = 1000000
                Dim Bd As Droite
                Dim U As Double
                For I = 1 To XY.Count - 1
                    Bd.Pt0.X = XY(I).X
                    Bd.Pt0.Y = XY(I).Y
                    Bd.Pt1.X = XY(I + 1).X
                    Bd.Pt1.Y = XY(I + 1).Y
                    U = Bd.Upoint(Pclick)
                    If U >= 0 And U <= 1 Then
                        D = DistPD(Pclick, Bd)
                        If D < Lg Then
                            Lg = D
                            UPoint = I + U - 1
                        End If
                    End If
                Next
            End Get
        End Property
        ''' <summary>
        ''' Inverse of UPoint: Int(u) picks the segment between points Int(u) + 1 and Int(u) + 2,
        ''' and the fraction is applied through Droite.Pointu, so u = 2.25 is a quarter of the way
        ''' from point 3 to point 4. When Int(u) + 2 is past the last point the default point (0, 0)
        ''' is returned.
        ''' </summary>
        Public ReadOnly Property PointU(ByVal u As Double) As Po1
            Get
                If Int(u) + 2 > XY.Count Then Exit Property
                Dim Bd As Droite
                Bd.Pt0.X = XY.Item(Int(u) + 1).X
                Bd.Pt0.Y = XY.Item(Int(u) + 1).Y
                Bd.Pt1.X = XY.Item(Int(u) + 2).X
                Bd.Pt1.Y = XY.Item(Int(u) + 2).Y
                PointU = Bd.Pointu(u - Int(u))
            End Get
        End Property

        Public Sub Déboucler()
            Dim I, J, K As Integer
            Dim Drt, drt2 As Droite
            Dim P As Po1
            Dim u, V As Double
            For I = 1 To XY.Count - 3 'je fais commencer à 1 exprès pour que l'axe Y ne soit pas éliminé.
                Drt.Pt0.X = XY.Item(I).X
                Drt.Pt0.Y = XY.Item(I).Y
                Drt.Pt1.X = XY.Item(I + 1).X
                Drt.Pt1.Y = XY.Item(I + 1).Y
                For J = I + 2 To XY.Count - 1
                    drt2.Pt0.X = XY.Item(J).X
                    drt2.Pt0.Y = XY.Item(J).Y
                    drt2.Pt1.X = XY.Item(J + 1).X
                    drt2.Pt1.Y = XY.Item(J + 1).Y
                    ' Intersect2Drt works on the full lines; the u and V tests then confirm the
                    ' crossing is inside both segments. For parallel segments it returns a
                    ' midpoint, which is judged by the same tests.
                    P = Intersect2Drt(Drt, drt2)
                    u = Drt.Upoint(P)
                    V = drt2.Upoint(P)
                    If u > 0 And u < 1 And V > 0 And V < 1 Then
                        ' The loop is made of the points I + 1 to J; point I starts the kept part.
                        For K = I + 1 To J
                            XY.Remove(I + 1)
                        Next
                        Exit Sub
                    End If
                Next
            Next
        End Sub

    End Structure
    ''' <summary>
    ''' Text label placed at Position. Caractères is written only by the Chaine setter, which stores
    ''' the value in upper case through UCase.
    ''' </summary>
    Public Structure Texte
        Private Caractères As String
        Public Property Chaine() As String
            Get
                Chaine = Caractères
            End Get
            Set(ByVal Value As String)
                Caractères = UCase(Value)
            End Set
        End Property
        Public Police As System.Drawing.Font
        Public Position As Coordonnées
        Public Couleur As System.Drawing.Color
        ''' <summary>
        ''' A Font's size cannot be changed in place, so setting Taille builds a new Font with the
        ''' same family, style and unit; Police must already be set before Taille is read or
        ''' written.
        ''' </summary>
        Public Property Taille() As Single
            Get
                Return Police.Size
            End Get
            Set(ByVal Value As Single)
                Police = New System.Drawing.Font(Police.FontFamily, Value, Police.Style, Police.Unit)
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Dimension annotation: its measured points, lines or circle, the point where the dimension is
    ''' drawn (PointCote) and where its text sits (PointTexte). Repère hits it through PointTexte
    ''' and reports PointCote.
    ''' </summary>
    Public Structure Cote
        Public Type As Byte
        Public Point1, Point2, PointCote, PointTexte As Po1
        Public Droite1, Droite2 As Droite
        Public Cercle As Cercle
        Public Text As String
        Public Couleur As System.Drawing.Color
    End Structure
    ''' <summary>
    ''' Result of Repère: the kind hit as a string ("Point", "Droite", "Cercle", "Ellipse",
    ''' "Courbe", "Cote", "Texte" or "Rien"), its 1-based position in the collection passed for that
    ''' kind, and a reference point on it.
    ''' </summary>
    Public Structure ObjetRepéré
        Public EntitéGéométrique As String
        Public Indice As Integer
        Public PointDeRepère As Po1
    End Structure
    ''' <summary>
    ''' Dot product; zero for perpendicular vectors, and the numerator of Droite.Upoint.
    ''' </summary>
    Public Function ProdScal(ByVal V1 As Vecteur, ByVal V2 As Vecteur) As Double
        ProdScal = V1.X * V2.X + V1.Y * V2.Y
    End Function
    ''' <summary>
    ''' Z component of the 2D cross product: positive when V2 turns counter-clockwise from V1 in a
    ''' Y-up frame, and equal in size to the area of the parallelogram they span, which DistPD
    ''' divides by the base.
    ''' </summary>
    Public Function ProdVect(ByVal V1 As Vecteur, ByVal V2 As Vecteur) As Double
        ProdVect = V1.X * V2.Y - V1.Y * V2.X
    End Function
    ''' <summary>
    ''' Distance from Pt to the infinite line through Pt0 and Pt1, ignoring u0 and u1: parallelogram
    ''' area over base length. For the line through (0,0) and (4,0) and Pt (1,3): |4·3 − 0·1| / 4 =
    ''' 3.
    ''' </summary>
    Public Function DistPD(ByVal Pt As Po1, ByVal Drt As Droite) As Double
        Dim VD, VP As Vecteur
        VD = New Vecteur(Drt.Pt0, Drt.Pt1)
        VP = New Vecteur(Drt.Pt0, Pt)
        Return Math.Abs(ProdVect(VD, VP) / VD.Longueur)
    End Function
    ''' <summary>
    ''' Distance to the full circle whether Pt is inside or outside: |distance to centre − radius|.
    ''' </summary>
    Public Function DistPC(ByVal Pt As Po1, ByVal Crcl As Cercle) As Double
        Return Math.Abs(DistPP(Pt, Crcl.Centre) - Crcl.Rayon)
    End Function
    Public Function DistPP(ByVal P1 As Po1, ByVal P2 As Po1) As Double
        Return Math.Sqrt(Math.Pow(P2.X - P1.X, 2) + Math.Pow(P2.Y - P1.Y, 2))
    End Function
    ''' <summary>
    ''' Measures to the ellipse point at the parameter from Upoint, which lies on the ray from the
    ''' centre through Pt; on a circle this is the nearest point, on a flattened ellipse it
    ''' approximates it.
    ''' </summary>
    Public Function DistPE(ByVal Pt As Po1, ByVal Lps As Ellipse) As Double
        DistPE = DistPP(Pt, Lps.Pointu(Lps.Upoint(Pt)))
    End Function
    ''' <summary>
    ''' Same approach for curves: project through UPoint and evaluate with PointU; when no segment
    ''' qualifies UPoint gives 0 and the distance is taken to the first point.
    ''' </summary>
    Public Function DistancePointCourbe(ByVal Pt As Po1, ByVal Crb As Courbe) As Double
        Return DistPP(Pt, Crb.PointU(Crb.UPoint(Pt)))
    End Function
    ''' <summary>
    ''' Snapping for point input: returns the candidate nearest Pclick among the given points, the
    ''' ends of line pieces, the centres and arc ends of circles, and the intersection of the two
    ''' shapes nearest the click. Ellipses and curves take part only through that intersection. If
    ''' nothing lies within Précision and Création is True, the click itself is returned, first
    ''' rounded to the Cadrillage grid when that is positive; with Création False the nearest
    ''' candidate is kept however far it is.
    ''' </summary>
    Public Function RepèrePoint(ByVal Pclick As Po1, Optional ByVal Points As Collection = Nothing, Optional ByVal Droites As Collection = Nothing _
    , Optional ByVal Cercles As Collection = Nothing, Optional ByVal Ellipses As Collection = Nothing, Optional ByVal Courbes As Collection = Nothing, Optional ByVal Création As Boolean = True) As Po1
        Dim Crcl As Cercle
        Dim Drt As Droite
        Dim P As Po1
        Dim D, Lg As Double
        Lg = 10000000
        If Not Points Is Nothing Then
            If Points.Count > 0 Then
                ' Seeded with the first point so that a point is returned even when it is farther
                ' than the initial bound.
                RepèrePoint = Points.Item(1)
                Lg = DistPP(Pclick, Points.Item(1))
                For Each P In Points
                    D = DistPP(Pclick, P)
                    If D < Lg Then Lg = D : RepèrePoint = P
                Next
            End If
        End If

        If Not Droites Is Nothing Then
            For Each Drt In Droites
                D = DistPP(Pclick, Drt.Origine)
                If D < Lg Then Lg = D : RepèrePoint = Drt.Origine
                D = DistPP(Pclick, Drt.Extrémité)
                If D < Lg Then Lg = D : RepèrePoint = Drt.Extrémité
            Next
        End If

        If Not Cercles Is Nothing Then
            For Each Crcl In Cercles
                D = DistPP(Pclick, Crcl.Centre)
                If D < Lg Then Lg = D : RepèrePoint = Crcl.Centre
                D = DistPP(Pclick, Crcl.Origine)
                If D < Lg Then Lg = D : RepèrePoint = Crcl.Origine
                D = DistPP(Pclick, Crcl.Extrémité)
                If D < Lg Then Lg = D : RepèrePoint = Crcl.Extrémité

            Next
        End If
        ' RepèreIntersection accepts Nothing for any collection, so the optional arguments pass
        ' straight through; its result, (0, 0) when it finds no pair, is compared by distance like
        ' any other candidate.
        P = RepèreIntersection(Pclick, Droites, Cercles, Ellipses, Courbes)
        D = DistPP(Pclick, P)
        If D < Lg Then Lg = D : RepèrePoint = P
        If Cadrillage > 0 Then
            ' Grid rounding uses Math.Round, which rounds halves to even: with Cadrillage 5, X =
            ' 12 gives 2.4 → 2 → 10 and X = 12.5 gives 2.5 → 2 → 10. Pclick is ByVal, so the
            ' caller's point is unchanged.
            Pclick.X = Cadrillage * Math.Round(Pclick.X / Cadrillage)
            Pclick.Y = Cadrillage * Math.Round(Pclick.Y / Cadrillage)
        End If
        ' Lg still holds the distance to the best candidate, so the click replaces it only when
        ' nothing lies within Précision.
        If Lg > Précision And Création Then RepèrePoint = Pclick
    End Function
    ''' <summary>
    ''' Nearest line piece by perpendicular distance, counting only lines whose foot parameter lies
    ''' strictly between u0 and u1; if none qualifies the default Droite is returned.
    ''' </summary>
    Public Function RepèreDroite(ByVal Pclick As Po1, ByVal Droites As Collection) As Droite
        Dim Dte As Droite
        Dim D As Double
        Dim Lg As Double = 100000000000
        Dim U As Double
        For Each Dte In Droites
            U = Dte.Upoint(Pclick)
            If U > Dte.u0 And U < Dte.u1 Then
                D = DistPD(Pclick, Dte)
                If D < Lg Then
                    Lg = D
                    RepèreDroite = Dte
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Same selection as RepèreDroite but returns the 1-based position in the collection, or 0 when
    ''' no line qualifies.
    ''' </summary>
    Public Function IndiceDroiteRepérée(ByVal pclick As Po1, ByVal droites As Collection) As Integer
        Dim Dte As Droite
        Dim D, Lg As Double
        Dim k As Integer = 0
        Lg = 100000000000
        Dim U As Double
        For Each Dte In droites
            k += 1
            U = Dte.Upoint(pclick)
            If U > Dte.u0 And U < Dte.u1 Then
                D = DistPD(pclick, Dte)
                If D < Lg Then
                    Lg = D
                    IndiceDroiteRepérée = k
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Foot of the perpendicular from Pt. And binds tighter than Or, so the test reads (u within
    ''' u0..u1) Or Infinie: with Infinie True the foot is returned anywhere on the line, otherwise a
    ''' foot outside the piece yields the default point (0, 0).
    ''' </summary>
    Public Function ProjectPointDroite(ByVal Pt As Po1, ByVal Drt As Droite, ByVal Infinie As Boolean) As Po1
        Dim u As Double
        u = Drt.Upoint(Pt)
        If u >= Drt.u0 And u <= Drt.u1 Or Infinie Then
            ProjectPointDroite.X = Drt.Pt0.X + (Drt.Pt1.X - Drt.Pt0.X) * u
            ProjectPointDroite.Y = Drt.Pt0.Y + (Drt.Pt1.Y - Drt.Pt0.Y) * u
        End If
    End Function
    ''' <summary>
    ''' Nearest arc by |distance to centre − radius|, counting only arcs that contain the click's
    ''' angle. Upoint lies in [0, 2·Pi) while an arc may run past 2·Pi, so the range shifted down by
    ''' 2·Pi is tested too: for u0 = 5 and u1 = 7 an angle of 0.5 fails the first test but passes 5
    ''' − 2·Pi &lt; 0.5 &lt; 7 − 2·Pi.
    ''' </summary>
    Public Function RepèreCercle(ByVal Pclick As Po1, ByVal Cercles As Collection) As Cercle
        Dim Crcl As Cercle
        Dim D As Double
        Dim k As Integer = 0
        Dim Lg As Double = 100000000000
        Dim U As Double
        For Each Crcl In Cercles
            U = Crcl.Upoint(Pclick)
            If U > Crcl.u0 And U < Crcl.u1 Or U > Crcl.u0 - 2 * Pi And U < Crcl.u1 - 2 * Pi Then
                D = DistPC(Pclick, Crcl)
                If D < Lg Then
                    Lg = D
                    RepèreCercle = Crcl
                End If
            End If
        Next
    End Function
    ''' <summary>
    ''' Radial projection: the centre-to-point vector rescaled to the radius. Example: centre (0,0),
    ''' radius 5, Pt (6,8) gives (3,4).
    ''' </summary>
    Public Function ProjectPointCercle(ByVal Pt As Po1, ByVal Crcl As Cercle) As Po1
        Dim Vec1, Vec2 As Vecteur
        Vec1 = New Vecteur(Crcl.Centre, Pt)
        Vec2.X = Vec1.X * Crcl.Rayon / Vec1.Longueur
        Vec2.Y = Vec1.Y * Crcl.Rayon / Vec1.Longueur
        ProjectPointCercle.X = Crcl.Centre.X + Vec2.X
        ProjectPointCercle.Y = Crcl.Centre.Y + Vec2.Y
    End Function
    ''' <summary>
    ''' Same filtering as RepèreCercle, using the ellipse parameter and the distance from DistPE.
    ''' </summary>
    Public Function RepèreEllipse(ByVal Pclick As Po1, ByVal Ellipses As Collection) As Ellipse
        Dim Lps As Ellipse
        Dim D As Double
        Dim Lg As Double = 100000000000
        Dim U As Double
        For Each Lps In Ellipses
            U = Lps.Upoint(Pclick)
            If U > Lps.u0 And U < Lps.u1 Or U > Lps.u0 - 2 * Pi And U < Lps.u1 - 2 * Pi Then
                D = DistPE(Pclick, Lps)
                If D < Lg Then
                    Lg = D
                    RepèreEllipse = Lps
                End If
            End If
        Next
    End Function
    ''' <summary>
    ''' Evaluates the ellipse at the parameter found for the click, so the projection is the same
    ''' point DistPE measures to.
    ''' </summary>
    Public Function ProjectPointEllipse(ByVal Pclick As Po1, ByVal Lps As Ellipse) As Po1
        Return Lps.Pointu(Lps.UPoint(Pclick))
    End Function
    ''' <summary>
    ''' Evaluates the curve at the parameter found for the click, the same point DistancePointCourbe
    ''' measures to.
    ''' </summary>
    Public Function ProjectPointCourbe(ByVal Pclick As Po1, ByVal Crb As Courbe) As Po1
        Return Crb.PointU(Crb.UPoint(Pclick))
    End Function
    ''' <summary>
    ''' Finds the intersection a click designates in two passes. The first scans every shape whose
    ''' parameter range contains the click and keeps the nearest (kind k0, index i1, distance Lg)
    ''' and the runner-up (k1, i2, Dist), a new nearest demoting the old one to runner-up. The
    ''' second dispatches on the pair of kinds to the matching intersection routine. Indices are
    ''' 1-based within each kind's own collection. With fewer than two shapes given or qualifying,
    ''' the default point (0, 0) is returned.
    ''' </summary>
    Public Function RepèreIntersection(ByVal Pclick As Po1, ByVal Droites As Collection, ByVal Cercles As Collection, ByVal Ellipses As Collection, ByVal Courbes As Collection) As Po1
        Dim Lc As Integer
        Dim Drt As Droite
        Dim Crcl As Cercle
        Dim Lps As Ellipse
        Dim Crb As Courbe
        Dim i1 As Integer
        Dim i2 As Integer
        Dim k0 As String
        Dim k1 As String
        Dim D0, D1 As Double
        Dim Lg As Double = 100000000000
        Dim Dist As Double = Lg
        Dim u, v, v2 As Double
        Dim Inter As Po1
        If Not Droites Is Nothing Then Lc = Droites.Count
        If Not Cercles Is Nothing Then Lc = Lc + Cercles.Count
        If Not Ellipses Is Nothing Then Lc = Lc + Ellipses.Count
        If Not Courbes Is Nothing Then Lc = Lc + Courbes.Count
        ' Lc first counts all shapes only to rule out the one-shape case; it is then reset and
        ' reused as the running position within each collection.
        If Lc < 2 Then Exit Function
        'La fonction préliminaire fait une première sélection qui consiste à trouver les deux objets géométriques dont le point de repère 
        'est le plus proche du curseur       
        If Not Droites Is Nothing Then
            Lc = 0
            For Each Drt In Droites
                Lc = Lc + 1
                u = Drt.Upoint(Pclick)
                If u >= Drt.u0 And u <= Drt.u1 Then
                    D1 = DistPD(Pclick, Drt)
                    ' Ties use <=, so a later shape at the same distance takes first place.
                    If D1 <= Lg Then
                        Dist = Lg
                        Lg = D1
                        i2 = i1
                        i1 = Lc
                        k1 = k0
                        k0 = "Droite"
                        v2 = v
                        v = u
                    ElseIf D1 <= Dist Then
                        Dist = D1
                        i2 = Lc
                        k1 = "Droite"
                        v2 = u
                    End If
                End If
            Next
        End If

        If Not Cercles Is Nothing Then
            Lc = 0
            For Each Crcl In Cercles
                Lc = Lc + 1
                u = Crcl.Upoint(Pclick)
                If u >= Crcl.u0 And u <= Crcl.u1 Or u >= Crcl.u0 - 2 * Pi And u <= Crcl.u1 - 2 * Pi Then
                    D1 = DistPC(Pclick, Crcl)
                    If D1 <= Lg Then
                        Dist = Lg
                        Lg = D1
                        i2 = i1
                        i1 = Lc
                        k1 = k0
                        k0 = "Cercle"
                        v2 = v
                        v = u
                    ElseIf D1 <= Dist Then
                        Dist = D1
                        i2 = Lc
                        k1 = "Cercle"
                        v2 = u
                    End If
                End If
            Next
        End If

        If Not Ellipses Is Nothing Then
            Lc = 0
            For Each Lps In Ellipses
                Lc = Lc + 1
                u = Lps.Upoint(Pclick)
                If u >= Lps.u0 And u <= Lps.u1 Or u >= Lps.u0 - 2 * Pi And u <= Lps.u1 - 2 * Pi Then
                    D1 = DistPE(Pclick, Lps)
                    If D1 <= Lg Then
                        Dist = Lg
                        Lg = D1
                        i2 = i1
                        i1 = Lc
                        k1 = k0
                        k0 = "Ellipse"
                        v2 = v
                        v = u
                    ElseIf D1 <= Dist Then
                        Dist = D1
                        i2 = Lc
                        k1 = "Ellipse"
                        v2 = u
                    End If
                End If
            Next
        End If

        If Not Courbes Is Nothing Then
            Lc = 0
            For Each Crb In Courbes
                Lc = Lc + 1
                u = Crb.UPoint(Pclick)
                If u >= 0 And u <= Crb.Longueur Then
                    D1 = DistancePointCourbe(Pclick, Crb)
                    If D1 <= Lg Then
                        Dist = Lg
                        Lg = D1
                        i2 = i1
                        i1 = Lc
                        k1 = k0
                        k0 = "Courbe"
                        v2 = v
                        v = u
                    ElseIf D1 <= Dist Then
                        Dist = D1
                        i2 = Lc
                        k1 = "Courbe"
                        v2 = u
                    End If
                End If
            Next
        End If
        ' Ici nous entamons la deuxième phase de sélection pour trouver l'intersection entre les deux objets les plus proches
        If k0 = "Droite" And k1 = "Droite" Then Inter = Intersect2Drt(Droites.Item(i1), Droites.Item(i2))
        ' Each pair of kinds appears in both orders, the arguments arranged so each routine gets
        ' its shapes in its own parameter order, i1 for the k0 shape and i2 for the k1 shape. When
        ' k1 was never set no line matches and Inter stays at (0, 0).
        If k0 = "Droite" And k1 = "Cercle" Then Inter = IntersectionDroiteCercle(Pclick, Droites.Item(i1), Cercles.Item(i2))
        If k0 = "Cercle" And k1 = "Droite" Then Inter = IntersectionDroiteCercle(Pclick, Droites.Item(i2), Cercles.Item(i1))
        If k0 = "Cercle" And k1 = "Ellipse" Then Inter = IntersectionCercleEllipse(Pclick, Cercles.Item(i1), Ellipses.Item(i2))
        If k0 = "Ellipse" And k1 = "Cercle" Then Inter = IntersectionCercleEllipse(Pclick, Cercles.Item(i2), Ellipses.Item(i1))
        If k0 = "Cercle" And k1 = "Cercle" Then Inter = Intersection2Cercles(Pclick, Cercles.Item(i1), Cercles.Item(i2))
        If k0 = "Droite" And k1 = "Ellipse" Then Inter = IntersectionDroiteEllipse(Pclick, Droites.Item(i1), Ellipses.Item(i2))
        If k0 = "Ellipse" And k1 = "Droite" Then Inter = IntersectionDroiteEllipse(Pclick, Droites.Item(i2), Ellipses.Item(i1))
        If k0 = "Ellipse" And k1 = "Ellipse" Then Inter = Intersection2Ellipses(Pclick, Ellipses.Item(i2), Ellipses.Item(i1))
        If k0 = "Courbe" And k1 = "Droite" Then Inter = IntersectionDroiteCourbe(Pclick, Droites.Item(i2), Courbes.Item(i1))
        If k0 = "Droite" And k1 = "Courbe" Then Inter = IntersectionDroiteCourbe(Pclick, Droites.Item(i1), Courbes.Item(i2))
        If k0 = "Courbe" And k1 = "Cercle" Then Inter = IntersectionCercleCourbe(Pclick, Cercles.Item(i2), Courbes.Item(i1))
        If k0 = "Cercle" And k1 = "Courbe" Then Inter = IntersectionCercleCourbe(Pclick, Cercles.Item(i1), Courbes.Item(i2))
        If k0 = "Courbe" And k1 = "Ellipse" Then Inter = IntersectionEllipseCourbe(Pclick, Ellipses.Item(i2), Courbes.Item(i1))
        If k0 = "Ellipse" And k1 = "Courbe" Then Inter = IntersectionEllipseCourbe(Pclick, Ellipses.Item(i1), Courbes.Item(i2))
        If k0 = "Courbe" And k1 = "Courbe" Then Inter = Intersection2Courbes(Pclick, Courbes.Item(i1), Courbes.Item(i2))
        Return Inter
    End Function

    ''' <summary>
    ''' Intersection of the two infinite lines, ignoring u0 and u1, solving Drt1.Pt0 + u·d1 =
    ''' Drt2.Pt0 + v·d2 by Cramer's rule; A21 and A22 hold −d2 so the system reads u·d1 + v·(−d2) =
    ''' Drt2.Pt0 − Drt1.Pt0. Example: (0,0)–(2,0) against (1,−1)–(1,1) gives determinant −4, u = 0.5
    ''' and the point (1, 0).
    ''' </summary>
    Public Function Intersect2Drt(ByVal Drt1 As Droite, ByVal Drt2 As Droite) As Po1
        Dim u As Double
        Dim A11, A12, A21, A22, V1, V2 As Double
        A11 = Drt1.Pt1.X - Drt1.Pt0.X
        A21 = Drt2.Pt0.X - Drt2.Pt1.X
        A12 = Drt1.Pt1.Y - Drt1.Pt0.Y
        A22 = Drt2.Pt0.Y - Drt2.Pt1.Y
        V2 = Drt2.Pt0.X - Drt1.Pt0.X
        V1 = Drt2.Pt0.Y - Drt1.Pt0.Y
        ' A zero determinant means parallel or coincident lines with no single solution, so the
        ' midpoint between Drt1.Pt1 and Drt2.Pt0 is returned instead; callers such as Déboucler
        ' then judge that point by their own tests.
        If A11 * A22 - A21 * A12 = 0 Then
            Intersect2Drt = Milieu(Drt1.Pt1, Drt2.Pt0)
            Exit Function
        End If
        u = (V2 * A22 - A21 * V1) / (A11 * A22 - A21 * A12)
        Intersect2Drt.X = u * (Drt1.Pt1.X - Drt1.Pt0.X) + Drt1.Pt0.X
        Intersect2Drt.Y = u * (Drt1.Pt1.Y - Drt1.Pt0.Y) + Drt1.Pt0.Y
    End Function
    ''' <summary>
    ''' Midpoint of the drawn piece, at the parameter halfway between u0 and u1, which is the
    ''' midpoint of Pt0–Pt1 only when u0 = 0 and u1 = 1.
    ''' </summary>
    Public Function MilieuDroite(ByVal Drt As Droite) As Po1
        Dim U As Double
        U = (Drt.u0 + Drt.u1) / 2
        MilieuDroite.X = Drt.Pt0.X + U * (Drt.Pt1.X - Drt.Pt0.X)
        MilieuDroite.Y = Drt.Pt0.Y + U * (Drt.Pt1.Y - Drt.Pt0.Y)
    End Function
    ''' <summary>
    ''' Intersection of a line with the full circle, returning whichever of the two solutions is
    ''' nearer Pclick. Non-vertical lines are written y = P·x + Q and substituted into the circle
    ''' equation; vertical lines (VD.X = 0) are solved directly for y.
    ''' </summary>
    Public Function IntersectionDroiteCercle(ByVal Pclick As Po1, ByVal Drt As Droite, ByVal Crcl As Cercle) As Po1
        Dim VD As Vecteur
        Dim A, B, C, P, Q, D, E As Double
        Dim Inter1, Inter2 As Po1
        VD = New Vecteur(Drt.Pt0, Drt.Pt1)
        If VD.X <> 0 Then
            P = VD.Y / VD.X
            Q = Drt.Pt0.Y - P * Drt.Pt0.X
            A = 1 + Math.Pow(P, 2)
            B = 2 * P * Q - (2 * Crcl.Centre.X + 2 * Crcl.Centre.Y * P)
            C = Math.Pow(Q, 2) + Math.Pow(Crcl.Centre.X, 2) + Math.Pow(Crcl.Centre.Y, 2) - (2 * Crcl.Centre.Y * Q + Math.Pow(Crcl.Rayon, 2))
            ' L'équation est A x² + B x + C = 0
            D = Math.Pow(B, 2) - 4 * A * C
            ' Le déterminant doit ici être positif ou nul 
            ' Les racines sont (-B + Ou - Sqrt(D))/2*A
            If D < 0 Then D = 0
            ' With the discriminant clamped to zero both roots become −B / (2·A), the x of the
            ' point on the line nearest the centre, so a line that misses the circle yields that
            ' nearest point.
            Inter1.X = (-B + Math.Sqrt(D)) / (2 * A)
            Inter1.Y = P * Inter1.X + Q
            Inter2.X = (-B - Math.Sqrt(D)) / (2 * A)
            Inter2.Y = P * Inter2.X + Q
        Else
            Inter1.X = Drt.Pt0.X
            Inter2.X = Inter1.X
            E = Math.Pow(Crcl.Rayon, 2) - Math.Pow(Inter1.X - Crcl.Centre.X, 2)
            Inter1.Y = Crcl.Centre.Y
            Inter2.Y = Crcl.Centre.Y
            ' When E <= 0 the vertical line misses or touches the circle and both points stay at
            ' the centre's height, again the point of the line nearest the centre.
            If E > 0 Then
                Inter1.Y = Inter1.Y + Math.Sqrt(E)
                Inter2.Y = Inter2.Y - Math.Sqrt(E)
            End If
        End If
        If DistPP(Pclick, Inter1) < DistPP(Pclick, Inter2) Then
            Return Inter1
        Else
            Return Inter2
        End If
    End Function
    ''' <summary>
    ''' Heron's formula: area of a triangle from its side lengths, or −1 when they cannot form one.
    ''' Example: sides 3, 4, 5 give P = 6 and sqrt(6·3·2·1) = 6.
    ''' </summary>
    Public Function Surf3(ByVal A As Double, ByVal B As Double, ByVal C As Double) As Double
        Dim P, S2 As Double
        P = (A + B + C) / 2
        S2 = P * (P - A) * (P - B) * (P - C)
        If S2 < 0 Then Return -1
        Return Math.Sqrt(S2)
    End Function
    ''' <summary>
    ''' Intersection of two circles nearest Pclick. H is the distance of the intersections from the
    ''' line of centres (triangle height = 2·area / base); L is then reused as the distance along
    ''' that line from C1's centre to their foot, sqrt(r1² − H²), V becomes that along-line offset
    ''' and Vn the perpendicular offset of length H.
    ''' </summary>
    Public Function Intersection2Cercles(ByVal Pclick As Po1, ByVal C1 As Cercle, ByVal C2 As Cercle) As Po1
        Dim V, Vn As Vecteur
        Dim L, Dist, H As Double
        Dim I1, I2, I3, I4, Pcr As Po1
        V = New Vecteur(C1.Centre, C2.Centre)
        L = V.Longueur
        H = 2 * Surf3(L, C1.Rayon, C2.Rayon) / L
        If H < 0 Then H = 0
        L = Math.Sqrt(Math.Pow(C1.Rayon, 2) - Math.Pow(H, 2))
        V.Longueur = L
        Vn.X = -H * V.Y / L
        Vn.Y = H * V.X / L

        ' The square root loses the sign of the along-line offset, since the foot can lie behind
        ' C1's centre, so four candidates ±V ± Vn are built and each is kept only if within 0.01
        ' of both circles. Example: centres (0,0) and (8,0), radii 5: H = 3, offset 4, candidates
        ' (4,3), (4,−3), (−4,3), (−4,−3); only the first two pass.
        I1.X = C1.Centre.X + V.X + Vn.X
        I1.Y = C1.Centre.Y + V.Y + Vn.Y
        I2.X = C1.Centre.X + V.X - Vn.X
        I2.Y = C1.Centre.Y + V.Y - Vn.Y
        I3.X = C1.Centre.X + Vn.X - V.X
        I3.Y = C1.Centre.Y + Vn.Y - V.Y
        I4.X = C1.Centre.X - (V.X + Vn.X)
        I4.Y = C1.Centre.Y - (V.Y + Vn.Y)
        ' If no candidate passes, Pcr stays at the default point (0, 0).
        Dist = 10000000
        If Math.Abs(DistPP(I1, C1.Centre) - C1.Rayon) < 0.01 And Math.Abs(DistPP(I1, C2.Centre) - C2.Rayon) < 0.01 Then Dist = DistPP(Pclick, I1) : Pcr = I1
        If DistPP(Pclick, I2) < Dist And Math.Abs(DistPP(I2, C1.Centre) - C1.Rayon) < 0.01 And Math.Abs(DistPP(I2, C2.Centre) - C2.Rayon) < 0.01 Then
            Dist = DistPP(Pclick, I2) : Pcr = I2
        End If
        If DistPP(Pclick, I3) < Dist And Math.Abs(DistPP(I3, C1.Centre) - C1.Rayon) < 0.01 And Math.Abs(DistPP(I3, C2.Centre) - C2.Rayon) < 0.01 Then Dist = DistPP(Pclick, I3) : Pcr = I3
        If DistPP(Pclick, I4) < Dist And Math.Abs(DistPP(I4, C1.Centre) - C1.Rayon) < 0.01 And Math.Abs(DistPP(I4, C2.Centre) - C2.Rayon) < 0.01 Then Dist = DistPP(Pclick, I4) : Pcr = I4
        Return Pcr
    End Function
    ''' <summary>
    ''' Hit-test naming the object a click designates: each kind is scanned in turn, a candidate
    ''' replacing the current one only when strictly closer, and the kind becomes "Rien" if the best
    ''' distance exceeds Précision. Exclusion and Numéro skip one item, by kind and 1-based
    ''' position, for points, lines, circles and dimensions. PointDeRepère is the click itself for
    ''' points and texts, the projection for lines, circles, ellipses and curves, and PointCote for
    ''' dimensions.
    ''' </summary>
    Public Function Repère(ByVal Pclick As Po1, Optional ByVal Points As Collection = Nothing, Optional ByVal Droites As Collection = Nothing _
    , Optional ByVal Cercles As Collection = Nothing, Optional ByVal Ellipses As Collection = Nothing, Optional ByVal Courbes As Collection = Nothing _
    , Optional ByVal Cotes As Collection = Nothing, Optional ByVal Textes As Collection = Nothing, Optional ByVal Exclusion As String = "" _
    , Optional ByVal Numéro As Integer = 0) As ObjetRepéré
        Dim D, Lg As Double
        Dim SZ As SizeF
        Dim K As Integer
        Lg = 1000000
        Dim NumeroCaractères, NumeroLigne As Integer
        Dim Pt As Po1
        Dim Drt As Droite
        Dim Crcl As Cercle
        Dim Lps As Ellipse
        Dim Crb As Courbe
        Dim Ct As Cote
        Dim Txt As Texte
        Dim u As Double
        Dim Format As New StringFormat
        If Not Points Is Nothing Then
            K = 0
            For Each Pt In Points
                K += 1
                If Not (Exclusion = "Point" And Numéro = K) Then
                    D = DistPP(Pclick, Pt)
                    If D < Lg Then Lg = D : Repère.EntitéGéométrique = "Point" : Repère.Indice = K : Repère.PointDeRepère = Pclick
                End If
            Next
        End If
        If Not Droites Is Nothing Then
            K = 0
            For Each Drt In Droites
                K += 1
                If Not (Exclusion = "Droite" And Numéro = K) Then
                    u = Drt.Upoint(Pclick)
                    If u >= Drt.u0 And u <= Drt.u1 Then
                        D = DistPD(Pclick, Drt)
                        ' The projection uses Infinie True, but the range test just above already
                        ' keeps the foot within the piece.
                        If D < Lg Then Lg = D : Repère.EntitéGéométrique = "Droite" : Repère.Indice = K : Repère.PointDeRepère = ProjectPointDroite(Pclick, Drt, True)
                    End If
                End If
            Next
        End If
        If Not Cercles Is Nothing Then
            K = 0
            For Each Crcl In Cercles
                K += 1
                If Not (Exclusion = "Cercle" And Numéro = K) Then
                    u = Crcl.Upoint(Pclick)
                    ' Unlike RepèreCercle, the range shifted up by 2·Pi is accepted too, covering
                    ' arcs stored with negative angles: for u0 = −1 and u1 = 1 an angle of 6
                    ' passes 5.28 <= 6 <= 7.28.
                    If u >= Crcl.u0 And u <= Crcl.u1 Or u >= Crcl.u0 - 2 * Pi And u <= Crcl.u1 - 2 * Pi Or u >= Crcl.u0 + 2 * Pi And u <= Crcl.u1 + 2 * Pi Then
                        D = DistPC(Pclick, Crcl)
                        If D < Lg Then Lg = D : Repère.EntitéGéométrique = "Cercle" : Repère.Indice = K : Repère.PointDeRepère = ProjectPointCercle(Pclick, Crcl)
                    End If
                End If
            Next
        End If
        If Not Ellipses Is Nothing Then
            K = 0
            For Each Lps In Ellipses
                K += 1
                u = Lps.Upoint(Pclick)
                If u >= Lps.u0 And u <= Lps.u1 Or u >= Lps.u0 - 2 * Pi And u <= Lps.u1 - 2 * Pi Then
                    D = DistPE(Pclick, Lps)
                    If D < Lg Then Lg = D : Repère.EntitéGéométrique = "Ellipse" : Repère.Indice = K : Repère.PointDeRepère = ProjectPointEllipse(Pclick, Lps)
                End If
            Next
        End If
        If Not Courbes Is Nothing Then
            K = 0
            For Each Crb In Courbes
                K += 1
                u = Crb.UPoint(Pclick)
                ' UPoint returns 0 when no segment lies under the click, so such curves are
                ' skipped; a click exactly at the start of a curve is skipped as well.
                If u <> 0 Then
                    D = DistancePointCourbe(Pclick, Crb)
                    If D < Lg Then Lg = D : Repère.EntitéGéométrique = "Courbe" : Repère.Indice = K : Repère.PointDeRepère = ProjectPointCourbe(Pclick, Crb)
                End If
            Next
        End If
        If Not Cotes Is Nothing Then
            K = 0
            For Each Ct In Cotes
                K += 1
                If Not (Exclusion = "Cote" And Numéro = K) Then
                    ' Dimensions are picked by their text position but report PointCote.
                    D = DistPP(Pclick, Ct.PointTexte)
                    If D < Lg Then Lg = D : Repère.EntitéGéométrique = "Cote" : Repère.Indice = K : Repère.PointDeRepère = Ct.PointCote
                End If
            Next
        End If
        If Not Textes Is Nothing Then
            K = 0
            For Each Txt In Textes
                K += 1
                ' The measured width and height, each divided by twice Fds.Echelle, give the
                ' half-sizes of a box centred on Position; the layout area passed to MeasureString
                ' is 500 × 500.
                SZ = Fds.Graphique.MeasureString(Txt.Chaine, Txt.Police, New SizeF(500, 500), Format, NumeroCaractères, NumeroLigne)
                If Pclick.X > (Txt.Position.X - SZ.Width / (2 * Fds.Echelle)) And Pclick.X < (Txt.Position.X + SZ.Width / (2 * Fds.Echelle)) Then
                    If Pclick.Y > (Txt.Position.Y - SZ.Height / (2 * Fds.Echelle)) And Pclick.Y < (Txt.Position.Y + SZ.Height / (2 * Fds.Echelle)) Then
                        ' A hit forces Lg to 0: texts are scanned last, so a text under the click
                        ' beats every shape, and among overlapping texts the last one wins.
                        Repère.EntitéGéométrique = "Texte" : Repère.Indice = K : Repère.PointDeRepère = Pclick : Lg = 0
                    End If
                End If
            Next
        End If

        ' Only the kind is reset; Indice and PointDeRepère keep the values of the rejected
        ' candidate.
        If Lg > Précision Then Repère.EntitéGéométrique = "Rien"
        Format.Dispose()
    End Function
    ''' <summary>
    ''' Rotates Pt about Centre by Angle in degrees, counter-clockwise in a Y-up frame: on the
    ''' offsets from Centre, X' = x·cos − y·sin and Y' = x·sin + y·cos. Example: (1,0) about (0,0)
    ''' by 90 gives (0,1) up to rounding.
    ''' </summary>
    Public Function Rotation(ByVal Pt As Po1, ByVal Centre As Po1, ByVal Angle As Double) As Po1
        Dim M(2, 2) As Double
        M(1, 1) = Math.Cos(Angle * Pi / 180)
        M(1, 2) = Math.Sin(Angle * Pi / 180)
        M(2, 1) = -Math.Sin(Angle * Pi / 180)
        M(2, 2) = Math.Cos(Angle * Pi / 180)
        Dim Xp, Yp As Double
        Xp = Pt.X - Centre.X
        Yp = Pt.Y - Centre.Y
        Rotation.X = Xp * M(1, 1) + Yp * M(2, 1)
        Rotation.Y = Xp * M(1, 2) + Yp * M(2, 2)
        Rotation.X = Rotation.X + Centre.X
        Rotation.Y = Rotation.Y + Centre.Y
    End Function
    ''' <summary>
    ''' Common tangent of two circles, chosen by the clicks Point1 near Crcl1 and point2 near Crcl2.
    ''' Returns the default Droite when one circle lies inside the other. Overlapping circles have
    ''' only outer tangents, so D1 is returned; separate circles also have crossing tangents, and
    ''' the pair of tangent points nearer the clicks wins. Unequal radii use the homothety centre P
    ''' and the circle on diameter P–centre, whose intersection with Crcl1 is a tangent point by the
    ''' right angle in a semicircle.
    ''' </summary>
    Public Function DrtTang2Crcl(ByVal Point1 As Po1, ByVal point2 As Po1, ByVal Crcl1 As Cercle, ByVal Crcl2 As Cercle) As Droite
        Dim D, D1, D2 As Droite
        Dim C1, C2 As Cercle
        Dim L As Double
        Dim V, V1, V2 As Vecteur
        Dim P, P1, P2, P3, P4 As Po1
        L = DistPP(Crcl1.Centre, Crcl2.Centre)
        If L + Crcl1.Rayon <= Crcl2.Rayon Or L + Crcl2.Rayon <= Crcl1.Rayon Then Exit Function
        If L < Crcl1.Rayon + Crcl2.Rayon Then
            ' Les deux cercles sont sécants
            If Math.Abs(Crcl1.Rayon - Crcl2.Rayon) < 0.0001 Then
                ' Equal radii: the outer tangents are parallel to the line of centres, offset by
                ' the radius towards Point1's side, since V runs from Point1's foot on that line
                ' to Point1.
                D.Pt0 = Crcl1.Centre
                D.Pt1 = Crcl2.Centre
                D.u0 = 0
                D.u1 = 1
                P = ProjectPointDroite(Point1, D, True)
                V.X = Point1.X - P.X
                V.Y = Point1.Y - P.Y
                V.Longueur = Crcl1.Rayon
                D1.Pt0.X = Crcl1.Centre.X + V.X
                D1.Pt0.Y = Crcl1.Centre.Y + V.Y
                D1.Pt1.X = Crcl2.Centre.X + V.X
                D1.Pt1.Y = Crcl2.Centre.Y + V.Y
            Else
                V = New Vecteur(Crcl1.Centre, Crcl2.Centre)
                V1 = V
                ' Outer homothety centre on the line of centres, r2·L / (r1 − r2) past Crcl2; when
                ' Crcl1 is smaller the length is negative and the setter reverses V1, putting P
                ' beyond Crcl1. Example: r1 = 2, r2 = 1, L = 4 puts P 4 beyond Crcl2 and 8 from
                ' Crcl1.
                V1.Longueur = Crcl2.Rayon * L / (Crcl1.Rayon - Crcl2.Rayon)
                P.X = Crcl2.Centre.X + V1.X
                P.Y = Crcl2.Centre.Y + V1.Y
                C1.Centre.X = (P.X + Crcl1.Centre.X) / 2
                C1.Centre.Y = (P.Y + Crcl1.Centre.Y) / 2
                C1.Rayon = DistPP(P, C1.Centre)
                P1 = Intersection2Cercles(Point1, C1, Crcl1)
                V1 = New Vecteur(P, P1)
                V = V1
                ' The homothety from P with ratio r2 / r1 carries tangent point P1 on Crcl1 to the
                ' matching point P2 on Crcl2.
                P2.X = P.X + V.X * Crcl2.Rayon / Crcl1.Rayon
                P2.Y = P.Y + V.Y * Crcl2.Rayon / Crcl1.Rayon
                D1.Pt0 = P1
                D1.Pt1 = P2
            End If
        Else
            ' Les cercles sont extérieurs
            If Math.Abs(Crcl1.Rayon - Crcl2.Rayon) < 0.0001 Then
                D.Pt0 = Crcl1.Centre
                D.Pt1 = Crcl2.Centre
                D.u0 = 0
                D.u1 = 1
                P = ProjectPointDroite(Point1, D, True)
                V.X = Point1.X - P.X
                V.Y = Point1.Y - P.Y
                V.Longueur = Crcl1.Rayon
                P1.X = Crcl1.Centre.X + V.X
                P1.Y = Crcl1.Centre.Y + V.Y
                P2.X = Crcl2.Centre.X + V.X
                P2.Y = Crcl2.Centre.Y + V.Y
            Else
                V = New Vecteur(Crcl1.Centre, Crcl2.Centre)
                V1 = V
                V1.Longueur = Crcl2.Rayon * L / (Crcl1.Rayon - Crcl2.Rayon)
                P.X = Crcl2.Centre.X + V1.X
                P.Y = Crcl2.Centre.Y + V1.Y
                C1.Centre.X = (P.X + Crcl1.Centre.X) / 2
                C1.Centre.Y = (P.Y + Crcl1.Centre.Y) / 2
                C1.Rayon = DistPP(P, C1.Centre)
                P1 = Intersection2Cercles(Point1, C1, Crcl1)
                V1 = New Vecteur(P, P1)
                V = V1
                P2.X = P.X + V.X * Crcl2.Rayon / Crcl1.Rayon
                P2.Y = P.Y + V.Y * Crcl2.Rayon / Crcl1.Rayon
            End If
            ' Crossing tangents use the inner homothety centre between the centres, r2·L / (r1 +
            ' r2) from Crcl2, with the same diameter-circle construction; ratio −r2 / r1 puts P4
            ' on the opposite side of P.
            V = New Vecteur(Crcl1.Centre, Crcl2.Centre)
            V2 = V
            V2.Longueur = Crcl2.Rayon * L / (Crcl1.Rayon + Crcl2.Rayon)
            P.X = Crcl2.Centre.X - V2.X
            P.Y = Crcl2.Centre.Y - V2.Y
            C2.Centre.X = (P.X + Crcl1.Centre.X) / 2
            C2.Centre.Y = (P.Y + Crcl1.Centre.Y) / 2
            C2.Rayon = DistPP(P, C2.Centre)
            P3 = Intersection2Cercles(Point1, C2, Crcl1)
            V2 = New Vecteur(P, P3)
            V = V2
            P4.X = P.X - V.X * Crcl2.Rayon / Crcl1.Rayon
            P4.Y = P.Y - V.Y * Crcl2.Rayon / Crcl1.Rayon
            ' Chooses between the outer pair (P1, P2) and the crossing pair (P3, P4) by the summed
            ' distance of their ends to the two clicks.
            If DistPP(Point1, P1) + DistPP(point2, P2) < DistPP(Point1, P3) + DistPP(point2, P4) Then
                D2.Pt0 = P1
                D2.Pt1 = P2
            Else
                D2.Pt0 = P3
                D2.Pt1 = P4
            End If
            Return D2
        End If
        Return D1
    End Function
    ''' <summary>
    ''' Tangent from the outside point PTg to Crcl: the circle with diameter PTg–centre meets Crcl
    ''' at the two tangent points, and the one nearer Pcl becomes Pt0 with PTg as Pt1. A PTg inside
    ''' or on the circle has no tangent and the default Droite is returned.
    ''' </summary>
    Public Function DrtTangCrcl(ByVal PTg As Po1, ByVal Pcl As Po1, ByVal Crcl As Cercle) As Droite
        Dim Vec As Vecteur
        Dim Crc As Cercle
        If DistPP(PTg, Crcl.Centre) <= Crcl.Rayon Then Exit Function
        Vec = New Vecteur(PTg, Crcl.Centre)
        Crc.Centre.X = PTg.X + Vec.X / 2
        Crc.Centre.Y = PTg.Y + Vec.Y / 2
        Crc.Rayon = Vec.Longueur / 2
        DrtTangCrcl.Pt0 = Intersection2Cercles(Pcl, Crc, Crcl)
        DrtTangCrcl.Pt1 = PTg
    End Function
    ''' <summary>
    ''' Circle through three points as the intersection of two perpendicular bisectors. Drt1 and
    ''' Drt2 get u0 = 0 and u1 = 1 so MilieuDroite yields the midpoints of the chords; each bisector
    ''' leaves a midpoint along its chord direction turned a quarter turn, (dy, −dx).
    ''' </summary>
    Public Function Cercle3Points(ByVal Point1 As Po1, ByVal Point2 As Po1, ByVal Point3 As Po1) As Cercle
        Dim Drt1, Drt2, Drt3, Drt4 As Droite
        Drt1.Pt0 = Point1
        Drt1.Pt1 = Point2
        Drt1.u0 = 0
        Drt1.u1 = 1
        Drt2.Pt0 = Point2
        Drt2.Pt1 = Point3
        Drt2.u0 = 0
        Drt2.u1 = 1
        ' Collinear points give parallel bisectors; when Point3 lies at distance 0 from the first
        ' chord's line a message is shown and the default Cercle is returned.
        If DistPD(Point3, Drt1) = 0 Then
            MsgBox("Les trois points sont allignés", MsgBoxStyle.Critical, "ATTENTION")
        Else
            Drt3.u0 = 0 : Drt3.u1 = 1
            Drt4.u0 = 0 : Drt4.u1 = 1
            Drt3.Pt0 = MilieuDroite(Drt1)
            Drt3.Pt1.X = Drt3.Pt0.X + (Drt1.Pt1.Y - Drt1.Pt0.Y)
            Drt3.Pt1.Y = Drt3.Pt0.Y - (Drt1.Pt1.X - Drt1.Pt0.X)
            Drt4.Pt0 = MilieuDroite(Drt2)
            Drt4.Pt1.X = Drt4.Pt0.X + (Drt2.Pt1.Y - Drt2.Pt0.Y)
            Drt4.Pt1.Y = Drt4.Pt0.Y - (Drt2.Pt1.X - Drt2.Pt0.X)
            Cercle3Points.Centre = Intersect2Drt(Drt3, Drt4)
            Cercle3Points.Rayon = DistPP(Cercle3Points.Centre, Point1)
            Cercle3Points.u0 = 0
            Cercle3Points.u1 = 2 * Pi
        End If
    End Function
    ''' <summary>
    ''' Circle centred on Centre and touching the line: the radius is the distance to the foot of
    ''' the perpendicular on the infinite line.
    ''' </summary>
    Public Function CrclTangDrtCtr(ByVal Drt As Droite, ByVal Centre As Po1) As Cercle
        Dim P As Po1
        P = ProjectPointDroite(Centre, Drt, True)
        CrclTangDrtCtr.Rayon = DistPP(P, Centre)
        CrclTangDrtCtr.Centre = Centre
        CrclTangDrtCtr.u0 = 0
        CrclTangDrtCtr.u1 = 2 * Pi
    End Function
    ''' <summary>
    ''' Circle of radius Ray tangent to two lines: each line is shifted by Ray towards the side
    ''' holding the click on the other line (from that click's foot on this line to the click), and
    ''' the shifted lines meet at the centre. The clicks thus choose which of the four angle sectors
    ''' holds the circle.
    ''' </summary>
    Public Function CrclTang2DrtR(ByVal Drt1 As Droite, ByVal Pcl1 As Po1, ByVal Drt2 As Droite, ByVal Pcl2 As Po1, ByVal Ray As Double) As Cercle
        Dim P1, P2 As Po1
        Dim D1, D2 As Droite
        P1 = ProjectPointDroite(Pcl2, Drt1, True)
        P2 = ProjectPointDroite(Pcl1, Drt2, True)
        Dim V1, V2 As Vecteur
        V1 = New Vecteur(P1, Pcl2)
        V2 = New Vecteur(P2, Pcl1)
        V1.Longueur = Ray
        V2.Longueur = Ray
        D1.Pt0.X = Drt1.Pt0.X + V1.X
        D1.Pt0.Y = Drt1.Pt0.Y + V1.Y
        D1.Pt1.X = Drt1.Pt1.X + V1.X
        D1.Pt1.Y = Drt1.Pt1.Y + V1.Y
        D1.u0 = 0
        D1.u1 = 1
        D2.Pt0.X = Drt2.Pt0.X + V2.X
        D2.Pt0.Y = Drt2.Pt0.Y + V2.Y
        D2.Pt1.X = Drt2.Pt1.X + V2.X
        D2.Pt1.Y = Drt2.Pt1.Y + V2.Y
        D2.u0 = 0
        D2.u1 = 1
        CrclTang2DrtR.Centre = Intersect2Drt(D1, D2)
        CrclTang2DrtR.Rayon = Ray
        CrclTang2DrtR.u0 = 0
        CrclTang2DrtR.u1 = 2 * Pi
    End Function
    ''' <summary>
    ''' Bisector of the angle between two lines that opens towards the two clicks: from their
    ''' intersection, the directions towards Pcl1 and Pcl2, both scaled to 1000, are summed, giving
    ''' the bisecting direction. Its length is Longueur when positive, otherwise the mean length of
    ''' the two lines' Pt0–Pt1 segments.
    ''' </summary>
    Public Function Bisectrice(ByVal drt1 As Droite, ByVal Pcl1 As Po1, ByVal Drt2 As Droite, ByVal Pcl2 As Po1, Optional ByVal Longueur As Double = 0) As Droite
        Dim Pt As Po1
        Dim v1, v2, v As Vecteur
        Pt = Intersect2Drt(drt1, Drt2)
        v1 = New Vecteur(Pt, Pcl1)
        v2 = New Vecteur(Pt, Pcl2)
        v1.Longueur = 1000
        v2.Longueur = 1000
        v.X = v1.X + v2.X
        v.Y = v1.Y + v2.Y
        If Longueur > 0 Then
            v.Longueur = Longueur
        Else
            v.Longueur = (DistPP(drt1.Pt0, drt1.Pt1) + DistPP(Drt2.Pt0, Drt2.Pt1)) / 2
        End If
        Bisectrice.Pt0 = Pt
        Bisectrice.Pt1.X = Pt.X + v.X
        Bisectrice.Pt1.Y = Pt.Y + v.Y
    End Function
    Public Function CrclTang3drt(ByVal Drt1 As Droite, ByVal Pcl1 As Po1, ByVal Drt2 As Droite, ByVal Pcl2 As Po1, ByVal Drt3 As Droite, ByVal Pcl3 As Po1) As Cercle
        Dim D1, D2 As Droite
        D1 = Bisectrice(Drt1, Pcl1, Drt2, Pcl2, 1000)
        D2 = Bisectrice(Drt2, Pcl2, Drt3, Pcl3, 1000)
        CrclTang3drt.Centre = Intersect2Drt(D1, D2)
        CrclTang3drt.Rayon = DistPD(CrclTang3drt.Centre, Drt1)
        CrclTang3drt.u0 = 0
        CrclTang3drt.u1 = 2 * Pi
    End Function
    ''' <summary>
    ''' Circle of radius Ray tangent to two circles. Its centre lies on a circle concentric with
    ''' each given one, of radius r + Ray when the click on the other circle is outside it and r −
    ''' Ray when inside; Math.Sign gives 0, leaving r, when exactly on it. The helper circles'
    ''' intersection nearest the midpoint of the clicks is taken, and a non-positive helper radius
    ''' returns the default Cercle.
    ''' </summary>
    Public Function CrclTang2CrclR(ByVal Crcl1 As Cercle, ByVal Pcl1 As Po1, ByVal Crcl2 As Cercle, ByVal Pcl2 As Po1, ByVal Ray As Double) As Cercle
        Dim C1, C2, C3 As Cercle
        C1.Centre = Crcl1.Centre
        C2.Centre = Crcl2.Centre
        C1.Rayon = Crcl1.Rayon + Ray * Math.Sign(DistPP(Pcl2, Crcl1.Centre) - Crcl1.Rayon)
        C2.Rayon = Crcl2.Rayon + Ray * Math.Sign(DistPP(Pcl1, Crcl2.Centre) - Crcl2.Rayon)
        If C1.Rayon <= 0 Or C2.Rayon <= 0 Then Exit Function
        C3.Centre = Intersection2Cercles(Milieu(Pcl1, Pcl2), C1, C2)
        C3.Rayon = Ray
        Return C3
    End Function

    Public Function Milieu(ByVal Point1 As Po1, ByVal Point2 As Po1) As Po1
        Milieu.X = (Point1.X + Point2.X) / 2
        Milieu.Y = (Point1.Y + Point2.Y) / 2
    End Function

    ''' <summary>
    ''' Signed angle at Point2 from the arm towards Point1 to the arm towards Point3, in radians
    ''' within −Pi..Pi, positive counter-clockwise in a Y-up frame; 0 if either arm has zero length.
    ''' Sine and cosine come from the cross and dot products, and the quadrant is restored after
    ''' Atan. Example: Point1 (1,0), Point2 (0,0), Point3 (−1,−1): both are −0.707, Atan gives Pi/4,
    ''' then −Pi gives −3·Pi/4.
    ''' </summary>
    Public Function Angle3points(ByVal Point1 As Po1, ByVal Point2 As Po1, ByVal Point3 As Po1) As Double
        Dim SinAngle, CosAngle As Double
        Dim V1, V2 As Vecteur
        V1 = New Vecteur(Point2, Point1)
        V2 = New Vecteur(Point2, Point3)
        If V1.Longueur = 0 Or V2.Longueur = 0 Then
            Return 0
        Else
            SinAngle = ProdVect(V1, V2) / (V1.Longueur * V2.Longueur)
            CosAngle = ProdScal(V1, V2) / (V1.Longueur * V2.Longueur)
        End If
        If CosAngle = 0 Then
            If SinAngle > 0 Then
                Return Pi / 2
            Else
                Return -Pi / 2
            End If
        Else
            Angle3points = Math.Atan(SinAngle / CosAngle)
            If CosAngle < 0 Then Angle3points = Angle3points + If(SinAngle < 0, -Pi, Pi)
        End If
    End Function

    ''' <summary>
    ''' Iterative line–ellipse intersection: near the current estimate the ellipse is replaced by
    ''' the chord between parameters ±0.01, that chord is intersected with the line, and the result
    ''' becomes the next estimate. It stops after 100 rounds or once the point is within 0.01 of the
    ''' ellipse as DistPE measures, returning the last estimate either way; starting from the click
    ''' chooses among the possible intersections.
    ''' </summary>
    Public Function IntersectionDroiteEllipse(ByVal Pclick As Po1, ByVal Drt As Droite, ByVal Lps As Ellipse) As Po1
        Dim Drt2 As Droite
        Dim Pt As Po1
        Dim K As Integer
        Drt2.Pt0 = Lps.Pointu(Lps.Upoint(Pclick) + 0.01)
        Drt2.Pt1 = Lps.Pointu(Lps.Upoint(Pclick) - 0.01)
        ' Intersect2Drt ignores u0 and u1, treating the chord as a full line.
        Drt2.u0 = -1000
        Drt2.u1 = 1000
        Pt = Intersect2Drt(Drt2, Drt) ' Premier point intersection approchée
        For K = 1 To 100
            Drt2.Pt0 = Lps.Pointu(Lps.Upoint(Pt) + 0.01)
            Drt2.Pt1 = Lps.Pointu(Lps.Upoint(Pt) - 0.01)
            Pt = Intersect2Drt(Drt2, Drt)
            If DistPE(Pt, Lps) < 0.01 Then
                Exit For
            End If
        Next
        IntersectionDroiteEllipse = Pt
    End Function

    ''' <summary>
    ''' The curve is treated as the one polyline segment under the click, between points Int(u) + 1
    ''' and Int(u) + 2, extended to a full line; Indice clamps those indices to the curve's ends.
    ''' </summary>
    Public Function IntersectionDroiteCourbe(ByVal Pclick As Po1, ByVal Drt As Droite, ByVal Crb As Courbe) As Po1
        Dim DTC As Droite
        Dim u As Double
        u = Crb.UPoint(Pclick)
        DTC.Pt0.X = Crb.Indice(Int(u) + 1).X
        DTC.Pt0.Y = Crb.Indice(Int(u) + 1).Y
        DTC.Pt1.X = Crb.Indice(Int(u) + 2).X
        DTC.Pt1.Y = Crb.Indice(Int(u) + 2).Y
        Return Intersect2Drt(Drt, DTC)
    End Function

    ''' <summary>
    ''' Same segment choice as IntersectionDroiteCourbe; the line–circle routine then keeps the
    ''' solution nearer the click.
    ''' </summary>
    Public Function IntersectionCercleCourbe(ByVal pclick As Po1, ByVal Crcl As Cercle, ByVal Crb As Courbe) As Po1
        Dim DTC As Droite
        Dim u As Double
        u = Crb.UPoint(pclick)
        DTC.Pt0.X = Crb.Indice(Int(u) + 1).X
        DTC.Pt0.Y = Crb.Indice(Int(u) + 1).Y
        DTC.Pt1.X = Crb.Indice(Int(u) + 2).X
        DTC.Pt1.Y = Crb.Indice(Int(u) + 2).Y
        Return IntersectionDroiteCercle(pclick, DTC, Crcl)
    End Function
    ''' <summary>
    ''' Same segment choice, then the iterative line–ellipse routine starting from the click.
    ''' </summary>
    Public Function IntersectionEllipseCourbe(ByVal Pclick As Po1, ByVal Lps As Ellipse, ByVal Crb As Courbe) As Po1
        Dim DTC As Droite
        Dim u As Double
        u = Crb.UPoint(Pclick)
        DTC.Pt0.X = Crb.Indice(Int(u) + 1).X
        DTC.Pt0.Y = Crb.Indice(Int(u) + 1).Y
        DTC.Pt1.X = Crb.Indice(Int(u) + 2).X
        DTC.Pt1.Y = Crb.Indice(Int(u) + 2).Y
        Return IntersectionDroiteEllipse(Pclick, DTC, Lps)
    End Function

    ''' <summary>
    ''' Each curve is reduced to its own segment under the click and the two full lines are
    ''' intersected.
    ''' </summary>
    Public Function Intersection2Courbes(ByVal pclick As Po1, ByVal Crb1 As Courbe, ByVal Crb2 As Courbe) As Po1
        Dim Drt1, Drt2 As Droite
        Dim u As Double
        u = Crb1.UPoint(pclick)
        Drt1.Pt0.X = Crb1.Indice(Int(u) + 1).X
        Drt1.Pt0.Y = Crb1.Indice(Int(u) + 1).Y
        Drt1.Pt1.X = Crb1.Indice(Int(u) + 2).X
        Drt1.Pt1.Y = Crb1.Indice(Int(u) + 2).Y
        u = Crb2.UPoint(pclick)
        Drt2.Pt0.X = Crb2.Indice(Int(u) + 1).X
        Drt2.Pt0.Y = Crb2.Indice(Int(u) + 1).Y
        Drt2.Pt1.X = Crb2.Indice(Int(u) + 2).X
        Drt2.Pt1.Y = Crb2.Indice(Int(u) + 2).Y
        Return Intersect2Drt(Drt1, Drt2)
    End Function
    ''' <summary>
    ''' Same chord iteration as IntersectionDroiteEllipse with the line–circle routine, which keeps
    ''' the circle solution nearest Pclick at every round.
    ''' </summary>
    Public Function IntersectionCercleEllipse(ByVal Pclick As Po1, ByVal Crcl As Cercle, ByVal Lps As Ellipse) As Po1
        Dim Drt As Droite
        Dim Pt As Po1
        Dim K As Integer
        Drt.Pt0 = Lps.Pointu(Lps.Upoint(Pclick) + 0.01)
        Drt.Pt1 = Lps.Pointu(Lps.Upoint(Pclick) - 0.01)
        Drt.u0 = -1000
        Drt.u1 = 1000
        Pt = IntersectionDroiteCercle(Pclick, Drt, Crcl) ' Premier point intersection approchée
        For K = 1 To 100
            Drt.Pt0 = Lps.Pointu(Lps.Upoint(Pt) + 0.01)
            Drt.Pt1 = Lps.Pointu(Lps.Upoint(Pt) - 0.01)
            Pt = IntersectionDroiteCercle(Pclick, Drt, Crcl)
            If DistPE(Pt, Lps) < 0.01 Then
                Exit For
            End If
        Next
        IntersectionCercleEllipse = Pt
    End Function

    ''' <summary>
    ''' Both ellipses are replaced by local chords and the chords intersected, repeating up to 100
    ''' times until the point lies within 0.01 of both.
    ''' </summary>
    Public Function Intersection2Ellipses(ByVal Pclick As Po1, ByVal Lps1 As Ellipse, ByVal Lps2 As Ellipse) As Po1
        Dim Drt1, Drt2 As Droite
        Dim Pt As Po1
        Dim K As Integer
        Drt1.Pt0 = Lps1.Pointu(Lps1.Upoint(Pclick) + 0.01)
        Drt1.Pt1 = Lps1.Pointu(Lps1.Upoint(Pclick) - 0.01)
        Drt1.u0 = -1000
        Drt1.u1 = 1000
        Drt2.Pt0 = Lps2.Pointu(Lps2.Upoint(Pclick) + 0.01)
        Drt2.Pt1 = Lps2.Pointu(Lps2.Upoint(Pclick) - 0.01)
        Drt2.u0 = -1000
        Drt2.u1 = 1000
        Pt = Intersect2Drt(Drt1, Drt2) ' Premier point intersection approchée
        ' A result of exactly (0, 0) is treated as failure and the click is returned instead.
        If Pt.X = 0 And Pt.Y = 0 Then Return Pclick
        For K = 1 To 100
            Drt1.Pt0 = Lps1.Pointu(Lps1.Upoint(Pt) + 0.01)
            Drt1.Pt1 = Lps1.Pointu(Lps1.Upoint(Pt) - 0.01)
            Drt2.Pt0 = Lps2.Pointu(Lps2.Upoint(Pt) + 0.01)
            Drt2.Pt1 = Lps2.Pointu(Lps2.Upoint(Pt) - 0.01)
            Pt = Intersect2Drt(Drt1, Drt2)
            If Pt.X = 0 And Pt.Y = 0 Then Return Pclick
            If DistPE(Pt, Lps1) < 0.01 And DistPE(Pt, Lps2) < 0.01 Then
                Exit For
            End If
        Next
        Return Pt
    End Function
    ''' <summary>
    ''' Point at u on the parabola through P0 (u = 0), P1 (u = 1) and P2 (u = 2), the same form
    ''' Parcours uses for three points. Example: (0,0), (1,1), (2,0) give x = u and y = −u² + 2·u,
    ''' so u = 0.5 gives (0.5, 0.75).
    ''' </summary>
    Public Function PointUPolynome2(ByVal u As Double, ByVal P0 As Po1, ByVal P1 As Po1, ByVal P2 As Po1) As Coordonnées
        Dim A, B, C As Double
        A = (P2.X + P0.X - 2 * P1.X) / 2
        B = P1.X - (A + P0.X)
        C = P0.X
        PointUPolynome2.X = A * Math.Pow(u, 2) + B * u + C
        A = (P2.Y + P0.Y - 2 * P1.Y) / 2
        B = P1.Y - (A + P0.Y)
        C = P0.Y
        PointUPolynome2.Y = A * Math.Pow(u, 2) + B * u + C
    End Function
    ''' <summary>
    ''' Point at u on a cubic from P0 (u = 0) to P1 (u = 1) whose slope is P1 − P0 at the start and
    ''' P2 − P1 at the end: with E and F those differences, A and B solve x(1) = P1 and x′(1) = F.
    ''' </summary>
    Public Function PointUPolynome3(ByVal u As Double, ByVal P0 As Po1, ByVal P1 As Po1, ByVal P2 As Po1, ByVal P3 As Po1) As Coordonnées
        Dim A, B, C, D As Double
        Dim E, F As Double

        E = P1.X - P0.X
        F = P2.X - P1.X
        A = E + F + 2 * P0.X - 2 * P1.X
        B = P1.X - (A + E + P0.X)
        C = E
        D = P0.X
        PointUPolynome3.X = A * Math.Pow(u, 3) + B * Math.Pow(u, 2) + C * u + D
        E = P1.Y - P0.Y
        F = P2.Y - P1.Y
        A = E + F + 2 * P0.Y - 2 * P1.Y
        B = P1.Y - (A + E + P0.Y)
        C = E
        D = P0.Y
        PointUPolynome3.Y = A * Math.Pow(u, 3) + B * Math.Pow(u, 2) + C * u + D
    End Function
    ''' <summary>
    ''' Offset copy of a polyline at distance Dist. Each segment is shifted along its normal, (dx,
    ''' dy) turned to (−dy, dx), to the left in a Y-up frame for positive Dist and to the right for
    ''' negative; consecutive shifted segments are intersected to place each inner vertex, and the
    ''' ends are the shifted first and last points. Déboucler then cuts the first loop this can
    ''' create. The curve needs at least two points.
    ''' </summary>
    Public Function CourbeParallèle(ByVal Crb As Courbe, ByVal Dist As Double) As Courbe
        Dim Drt1, Drt2 As Droite
        Dim U As Integer
        Dim V As Vecteur
        Dim P As Po1
        'Première partie de courbe
        V.X = Crb.Indice(1).Y - Crb.Indice(2).Y
        ' For the segment (0,0)→(10,0) the normal is (0, 10), scaled to (0, Dist).
        V.Y = Crb.Indice(2).X - Crb.Indice(1).X
        V.Longueur = Dist
        Drt1.Pt0.X = Crb.Indice(1).X + V.X
        Drt1.Pt0.Y = Crb.Indice(1).Y + V.Y
        Drt1.Pt1.X = Crb.Indice(2).X + V.X
        Drt1.Pt1.Y = Crb.Indice(2).Y + V.Y
        CourbeParallèle.Ajouter(Drt1.Pt0.Coor)
        For U = 2 To Crb.Longueur - 1
            V.X = Crb.Indice(U).Y - Crb.Indice(U + 1).Y
            V.Y = Crb.Indice(U + 1).X - Crb.Indice(U).X
            V.Longueur = Dist
            Drt2.Pt0.X = Crb.Indice(U).X + V.X
            Drt2.Pt0.Y = Crb.Indice(U).Y + V.Y
            Drt2.Pt1.X = Crb.Indice(U + 1).X + V.X
            Drt2.Pt1.Y = Crb.Indice(U + 1).Y + V.Y
            ' Joining at the intersection keeps each inner vertex at Dist from both neighbouring
            ' segments; parallel consecutive segments fall back to Intersect2Drt's midpoint.
            P = Intersect2Drt(Drt1, Drt2)
            CourbeParallèle.Ajouter(P.Coor)
            Drt1 = Drt2
        Next
        CourbeParallèle.Ajouter(Drt1.Pt1.Coor)
        CourbeParallèle.Déboucler()
        CourbeParallèle.Couleur = Crb.Couleur
        CourbeParallèle.Largeur = Crb.Largeur
        CourbeParallèle.Style = Crb.Style
    End Function
    ''' <summary>
    ''' Formats a number with at most two decimals and turns a comma decimal separator into a dot,
    ''' so the text reads the same under a culture using a comma. Example: 3.14159 formats as "3,14"
    ''' under such a culture and becomes "3.14"; 2 gives "2".
    ''' </summary>
    Public Function Caranum(ByVal Valeur As Double) As String
        Dim P As Integer
        Dim Ch As String
        Ch = Format(Valeur, "0.##")
        P = InStr(Ch, ",")
        If P > 0 Then Ch = Left(Ch, P - 1) + "." + Right(Ch, Ch.Length - P)
        Caranum = Ch
    End Function

    ''' <summary>
    ''' Reverse of Caranum: accepts a comma or a dot as decimal separator by turning the first comma
    ''' into a dot, then Val, which always reads a dot and stops at the first character it cannot
    ''' use. Example: "2,5" gives 2.5. The string "&amp;" returns 0.
    ''' </summary>
    Public Function Numcara(ByVal Chaine As String) As Double
        Dim I As Integer
        I = InStr(Chaine, ",")
        If Chaine = "&" Then Exit Function
        If I > 0 Then Chaine = Left(Chaine, I - 1) + "." + Right(Chaine, Chaine.Length - I)
        Numcara = Val(Chaine)
    End Function

End Module
