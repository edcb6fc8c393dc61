Option Explicit On
Option Strict Off

Public Class cls2DArithmetik
    ''' <summary>
    ''' An absolute tolerance that does not scale with the coordinates. It is the default Tolerance
    ''' of the position tests, the bound in every = and &lt;&gt; operator, and the parallel bound in
    ''' PointIntersectWithLine.
    ''' </summary>
    Const DEF_TOL = 0.000001 'Default; Abweichungen die kleiner als dies sind, werden nicht verarbeitet.


    ' +++ ======================================
    '     Struktur einer 3x3 Matrix mit Komponenten und Index
    '     [0,0] [0,1] [0,2]
    '     [1,0] [1,1] [1,2]
    '     [2,0] [2,1] [2,2]
    '     Umwandlung 2D-HG Matrix zu Translationen und Rotationen 
    '     !Die Elemente werden nicht auf Gültigkeit überprüft
    '     !!!!!!!!!!!!!!!!!
    ' +++ ======================================
    Public Class Matrix3

        ''' <summary>
        ''' Upper bounds of 2 give indices 0 to 2, a 3×3 array.
        ''' </summary>
        Private Element(2, 2) As Double


        ''' <summary>
        ''' All elements start at 0; call ToUnit for the identity.
        ''' </summary>
        Public Sub New() 'default Constructor
        End Sub


        'Darstellung
        Public Overrides Function ToString() As String
            Dim sTmp As String
            Dim x As Int16
            Dim y As Int16

            sTmp = "{"
            For y = 0 To 2
                sTmp = sTmp & "{"
                For x = 0 To 2
                    ' The inner loop runs over the first index, so each brace group holds
                    ' Element(0, y), Element(1, y), Element(2, y), one value of the second index
                    ' at a time.
                    sTmp = sTmp & Me.Element(x, y).ToString
                    If x < 2 Then sTmp = sTmp & ":"
                Next
                sTmp = sTmp & "}"
            Next
            ToString = sTmp & "}"

        End Function


        'Einheitsmatrix
        Public Sub ToUnit()
            Dim i As Int16
            Dim j As Int16

            For i = 0 To 2
                For j = 0 To 2
                    If i = j Then
                        Me.Element(i, j) = 1
                    Else
                        Me.Element(i, j) = 0
                    End If
                Next
            Next
        End Sub


        Default Public Property El(ByVal a As Short, ByVal b As Short) As Double
            Get
                ' Out-of-range indices read as 0, and writes to them are dropped without an
                ' exception.
                If a >= 0 And a <= 2 And b >= 0 And b <= 2 Then
                    El = Me.Element(a, b)
                Else
                    El = 0
                End If
            End Get
            Set(ByVal Value As Double)
                If a >= 0 And a <= 2 And b >= 0 And b <= 2 Then
                    Me.Element(a, b) = Value
                End If
            End Set
        End Property

        'Matrixmultiplikation
        Public Shared Operator *(ByVal a As Matrix3, ByVal b As Matrix3) As Matrix3
            Dim tmp As New Matrix3
            Dim i As Int16, j As Int16, k As Int16
            For i = 0 To 2
                For j = 0 To 2
                    tmp.Element(i, j) = 0
                    For k = 0 To 2
                        ' The first index is the row and the second the column: result(i, j) is
                        ' row i of a times column j of b. The sum goes into a new matrix, so
                        ' neither operand changes, and m = m * n reads m fully before m is
                        ' replaced.
                        tmp.Element(i, j) = tmp.Element(i, j) + (a.Element(i, k) * b.Element(k, j))
                    Next
                Next
            Next
            Return tmp
        End Operator


    End Class 'Matrix3

    ' +++ ======================================
    '     Struktur eines Punktes im 2D Raum
    ' +++ ======================================
    Public Class Point2D    ' Punkt (auch Vektor)
        Public x As Double
        Public y As Double

        Public Sub New() 'default Constructor
            x = 0.0
            y = 0.0
        End Sub

        Public Sub New(ByVal dx As Double, ByVal dy As Double)
            x = dx
            y = dy
        End Sub

        '====================================== 
        ' Copy constructor
        '======================================
        Public Sub New(ByVal pPoint As Point2D)
            ' Is compares references and so avoids the overloaded =, which would dereference
            ' Nothing. A Nothing source gives (0, 0).
            If (pPoint Is Nothing = True) Then
                x = 0.0
                y = 0.0
            Else
                x = pPoint.x
                y = pPoint.y
            End If
        End Sub

        '====================================== 
        ' Copy method kopiert Punktdaten
        '======================================
        Public Sub Copy(ByVal pPoint As Point2D)
            x = pPoint.x
            y = pPoint.y
        End Sub

        '====================================== 
        ' Funktionsname :    ToString
        ' Beschreibung:      Liefert Punktkoordinaten als String
        '                    Ausgabe wird in Funktionsresultat
        '                    übernommen
        ' =======================================
        Public Overrides Function ToString() As String
            ToString = "{" & Me.x.ToString & ":" & Me.y.ToString & "}"
        End Function

        '====================================== 
        ' Funktionsname :    ToStringFormat
        ' Beschreibung:      Liefert Punktkoordinaten als String
        '                    Ausgabe wird in Funktionsresultat
        '                    übernommen
        ' Übergabeparameter: Format (String) für die Ausgabe
        ' =======================================
        Public Function ToStringFormat(ByVal Format As String) As String
            ToStringFormat = "{" & Me.x.ToString(Format) & ":" & Me.y.ToString(Format) & "}"
        End Function

        '====================================== 
        ' Funktionsname :    == equal comparison
        ' Beschreibung:      testet Punktgleichheit
        '                    bei Übereinstimmung wird Wahr zurückgegeben
        ' Übergabeparameter: Punkt1 Punkt2
        ' =======================================
        Public Shared Operator =(ByVal a As Point2D, ByVal b As Point2D) As Boolean
            ' Each axis is tested separately against DEF_TOL, so the tolerance region is a square.
            ' For example, (0, 0) and (1e-6, 1e-6) compare equal although they lie about 1.41e-6
            ' apart. An operand of Nothing throws.
            Return System.Math.Abs(a.x - b.x) <= DEF_TOL And System.Math.Abs(a.y - b.y) <= DEF_TOL
        End Operator

        '====================================== 
        ' Funktionsname :    <> equal comparison
        ' Beschreibung:      testet Punktgleichheit
        '                    liefert wahr, falls Punkte nicht gleich
        ' Übergabeparameter: Punkt1 Punkt2
        ' =======================================
        Public Shared Operator <>(ByVal a As Point2D, ByVal b As Point2D) As Boolean
            ' This is exactly the negation of =, so any pair is either = or <>.
            Return System.Math.Abs(a.x - b.x) > DEF_TOL Or System.Math.Abs(a.y - b.y) > DEF_TOL
        End Operator


        '=========================
        ' SquareLength
        ' kein Ziehen der Wurzel,
        ' zum Vergleich der Längen
        '========================
        Public Function SquaredLength() As Double
            SquaredLength = x * x + y * y
        End Function

        '=========================
        ' Length
        '   Länge des Punktes 2D
        '========================
        Public Function Length() As Double
            Length = System.Math.Sqrt(x * x + y * y)
        End Function


        '=========================
        ' negation of vector
        ' 
        '========================
        Public Shared Operator -(ByVal pPoint As Point2D) As Point2D
            Return New Point2D(-pPoint.x, -pPoint.y)
        End Operator


        '=========================
        ' Normale zum Vektor 
        ' bildet orthogonale Komponente
        '========================
        Public Function Perpendicular() As Point2D
            ' Turns the vector 90° counterclockwise and keeps its length; e.g. (1, 0) gives (0,
            ' 1).
            Return New Point2D(-y, x)
        End Function

        '======================================
        ' normalize a two dimensional vector
        ' returning normalized copy (nondestructive)
        ' if the vector has length 0, 
        ' an unchanged copy is returned
        ' '================================
        Public Function Normalize() As Point2D
            Dim d As Double 'd: Länge des Punktes
            d = Length()

            ' Only an exact zero length is skipped; a vector that is merely tiny is still divided.
            If d <> 0 Then Return New Point2D(x / d, y / d)
            Return New Point2D(Me)
        End Function

        '======================================
        ' normalize a two dimensional vector
        ' it will be changed
        ' if the vector has length 0, 
        ' it stays unchanged
        ' '================================
        Public Sub NormalizeMe()
            Dim d As Double 'd: Länge des Punktes
            d = Length()

            If d <> 0 Then
                x = x / d
                y = y / d
            End If
        End Sub


        ' ======================================================
        '   Scale method scales vector to given length
        '   Newlen (Double): Länge des Vektors
        '   Rückgabe:
        '   skalierter Vektor (Point2D)
        ' =========================================================
        Public Function Scale(ByRef Newlen As Double) As Point2D
            ' Newlen is only read. A negative Newlen reverses the direction. A zero vector is
            ' returned unchanged with length 0, not Newlen. Example: (3, 4) scaled to 10 gives (6,
            ' 8).
            Dim d As Double
            d = Length()
            If d <> 0 Then Return New Point2D((Newlen * x / d), (Newlen * y / d))
            Return New Point2D(Me)
        End Function

        '====================================== 
        ' Funktion Operator "+" überladen - Addiert 2 Punkte zu einem Punkt.
        '======================================
        '================================
        '=========================
        ' addition of vectors
        ' 
        '========================
        Public Shared Operator +(ByVal a As Point2D, ByVal b As Point2D) As Point2D
            'Punkt = Punkt1 + Punkt2
            Return New Point2D(a.x + b.x, a.y + b.y)
        End Operator

        '================================
        '=========================
        ' subtraction of vectors
        ' 
        '========================
        Public Shared Operator -(ByVal a As Point2D, ByVal b As Point2D) As Point2D
            Return New Point2D(a.x - b.x, a.y - b.y)
        End Operator

        '=========================
        ' multiplication by scalar
        '========================
        Public Shared Operator *(ByVal a As Point2D, ByVal Factor As Double) As Point2D
            'Punkt = Punkt * Wert
            Return New Point2D(Factor * a.x, Factor * a.y)
        End Operator


        '=========================
        ' scalar product (Skalarprodukt)
        '
        '========================
        Public Shared Operator *(ByVal a As Point2D, ByVal b As Point2D) As Double
            'scalar product (inner product) dot
            Return a.x * b.x + a.y * b.y
        End Operator

        '=========================
        '   LinearInterpoaltion
        ' lineare Interpolation 
        ' zwischen zwei Vektoren
        ' 
        '========================
        Public Function LinearInterpolatedVector(ByVal Hi As Point2D, ByVal alpha As Double) As Point2D
            ' alpha 0 gives this point and 1 gives Hi. Values outside [0, 1] extrapolate; e.g.
            ' from (0, 0) to (2, 4), alpha 1.5 gives (3, 6).
            Return New Point2D(x + (Hi.x - x) * alpha, y + (Hi.y - y) * alpha)
        End Function

        '=========================  
        ' DistanceBetweenPoints
        '
        '=========================
        Public Function DistanceBetweenPoints(ByRef b As Point2D) As Double
            Dim dX As Double
            Dim dY As Double
            dX = x - b.x
            dY = y - b.y
            DistanceBetweenPoints = Math.Sqrt(dX * dX + dY * dY)
        End Function

        '=========================
        '   RotatePint
        '   Drehung des Punktes um einen Winkel
        '   !!! der Punkt wird gedreht und
        '       kein Koordinatensystem
        ' 
        '========================
        Public Function RotatePoint(ByRef alpha As Double) As Point2D
            Dim sinAlpha As Double
            Dim cosAlpha As Double
            sinAlpha = Math.Sin(alpha)
            cosAlpha = Math.Cos(alpha)
            ' alpha is in radians. The result is (cos·x + sin·y, sin·x − cos·y). For example,
            ' alpha = 0 maps (1, 2) to (1, −2), and alpha = π/2 maps (1, 0) to (0, 1).
            Return New Point2D(((cosAlpha * x) + (sinAlpha * y)), ((sinAlpha * x) - (cosAlpha * y)))
        End Function

        '=========================
        '   Linienwinkel
        '   bildet den Richtungs-
        '   winkel zwischen 2 Punkten
        '   die x- Richtung ist Normal
        ' 
        '========================
        Public Function LineAngle(ByRef p2 As Point2D) As Double
            Dim dx As Double
            Dim dy As Double
            Dim dLineAngle As Double

            ' The result is the direction from Me to p2 in radians, within [0, 2π), with 0 along
            ' +x.
            dx = p2.x - Me.x
            dy = p2.y - Me.y
            ' Offsets under 1e-14 count as zero, so nearly axis-parallel directions take the exact
            ' branches below instead of Atan. This bound is separate from DEF_TOL.
            If Math.Abs(dx) < 1.0E-14 Then dx = 0.0
            If Math.Abs(dy) < 1.0E-14 Then dy = 0.0
            ' Coincident points yield angle 0, the same as a direction along +x.
            If (dx = 0.0 And dy = 0.0) Then
                dLineAngle = 0.0 'Punkte sind derselbe
            ElseIf (dx = 0.0) Then
                dLineAngle = Math.PI / 2
                If (dy < 0.0) Then dLineAngle = dLineAngle + Math.PI
            ElseIf (dy = 0.0) Then
                dLineAngle = 0.0
                If (dx < 0.0) Then dLineAngle = Math.PI
            Else
                ' Atan returns a value in (−π/2, π/2). Adding π to a negative value, and π again
                ' when dy < 0, brings every direction into [0, 2π). Example: dx = 1, dy = −1 gives
                ' −π/4, then 3π/4, then 7π/4.
                dLineAngle = Math.Atan(dy / dx)
                If (dLineAngle < 0.0) Then dLineAngle = dLineAngle + Math.PI
                If (dy < 0.0) Then dLineAngle = dLineAngle + Math.PI
            End If
            LineAngle = dLineAngle
        End Function

        '====================================== 
        ' Funktionsname :    PointPositonToVector
        ' Beschreibung:      Wird die Position eines Punktes zu einem
        '                    Vektor ermittelt, wird ob links oder rechts
        '                    (bzw. auf dem Vektor) liegend zurückgemeldet
        ' Übergabeparameter: pTest : zu testender Punkt
        '                    alpha: Winkel der Linie
        ' =======================================
        Public Function PointPositonToVectorAngle(ByRef pTest As Point2D, ByRef alpha As Double, Optional ByRef Tolerance As Double = DEF_TOL) As PointPositionLine
            Dim dCalc As Double
            Dim pCalc As Point2D

            pCalc = pTest - Me
            pCalc = pCalc.RotatePoint(alpha)
            ' After this transform, dCalc is sin·dx − cos·dy, where (dx, dy) is the offset from Me
            ' and alpha is the direction angle. Example: Me = (0, 0), alpha = 0, pTest = (0, 1)
            ' gives dCalc = −1, so the result is LineLeft, the side counterclockwise from the
            ' direction.
            dCalc = pCalc.y
            ' A point counts as on the line when the magnitude of its offset is strictly under
            ' Tolerance. A negative dCalc is reported as left, a positive one as right.
            If System.Math.Abs(dCalc) < Tolerance Then
                Return PointPositionLine.LineOn
            Else
                If (dCalc < 0) Then
                    Return PointPositionLine.LineLeft
                Else
                    Return PointPositionLine.LineRight
                End If
            End If
        End Function

        Public Function ParameterOfPointOnLineFromPointToPoint(ByRef Q As Point2D, ByRef R As Point2D) As Double
            Dim pVekQR As Point2D

            pVekQR = R - Q
            Dim AlongX As Boolean
            ' Only the coordinate in which R − Q spans more is compared. This makes the divisor t
            ' the larger component, which is zero only when Q and R coincide.
            AlongX = (Math.Abs(pVekQR.x) >= Math.Abs(pVekQR.y))
            Dim t, P, Q0, R0 As Double
            If AlongX Then
                P = Me.x
                Q0 = Q.x
                R0 = R.x
                t = pVekQR.x
            Else
                P = Me.y
                Q0 = Q.y
                R0 = R.y
                t = pVekQR.y
            End If
            Dim Param As Double
            ' In either direction a point between Q and R gets (P − Q0) / t in [0, 1]; e.g. Q0 =
            ' 0, R0 = 10, P = 2.5 gives 0.25. −1 marks a point before Q and −2 a
            ' point past R. Only this coordinate is tested, so a point off the line still gets a
            ' parameter.
            If t > 0 Then
                If (P - Q0) >= 0 And (R0 - P) >= 0 Then
                    Param = (P - Q0) / t
                ElseIf (P - Q0) < 0 Then
                    Param = -1
                Else
                    Param = -2
                End If
            Else
                If (Q0 - P) >= 0 And (P - R0) >= 0 Then
                    Param = (P - Q0) / t
                ElseIf (R0 - P) < 0 Then
                    Param = -1
                Else
                    Param = -2
                End If
            End If
            Return Param
        End Function


        '====================================== 
        ' Funktionsname :    PointPositonToVector
        ' Beschreibung:      Wird die Position eines Punktes zu einem
        '                    Vektor ermittelt, wird ob links oder rechts
        '                    (bzw. auf dem Vektor) liegend zurückgemeldet
        ' Übergabeparameter: pTest : zu testender Punkt
        '                    b    : Endpunkt der Linie
        ' =======================================
        Public Function PointPositonToVectorPoint(ByRef pTest As Point2D, ByRef b As Point2D, Optional ByRef Tolerance As Double = DEF_TOL) As PointPositionLine
            Dim alpha As Double 'Winkel

            alpha = Me.LineAngle(b)
            Return Me.PointPositonToVectorAngle(pTest, alpha, Tolerance)
        End Function

        '====================================== 
        ' Funktionsname :    PointPositionToCircle
        ' Beschreibung:      über Vergleich der Entfernung ermittelt
        '                    werden ob ein Punkt innerhalb, auserhalb
        '                    oder direkt auf dem Kreis liegt
        ' Übergabeparameter: pTest  : zu testender Punkt
        '                    dRad   : Kreisradius
        ' =======================================
        Public Function PointPositionToCircle(ByRef pTest As Point2D, ByVal dRad As Double, Optional ByRef Tolerance As Double = DEF_TOL) As PointPositionCircle
            Dim dstDist As Double

            ' This is the distance to Me minus the radius, negative inside. Example: center (0,
            ' 0), dRad 5, pTest (3, 4) gives 0 and so CircleOn.
            dstDist = (pTest - Me).Length - dRad 'Entfernung bestimmen
            If System.Math.Abs(dstDist) < Tolerance Then
                PointPositionToCircle = PointPositionCircle.CircleOn
            Else
                If dstDist < 0 Then
                    PointPositionToCircle = PointPositionCircle.CircleInside
                Else
                    PointPositionToCircle = PointPositionCircle.CircleOutside
                End If
            End If
        End Function

    End Class 'Point2D


    '++++++++++++++++++++++++++++++++++++++++++    
    ' Struktur einer Linie im 2D Raum
    '++++++++++++++++++++++++++++++++++++++++++
    '  Geradengleichung in der Normalform
    '  {p - N; dC} = 0
    '  N ist der Normalvektor zur Linie, 
    '  dC ist der Abstand vom Ursprünge um -dC entgegen 
    '  der Linienrichtung
    ' 
    ' Geradengleichung aus Richtungs-, und
    ' Aufstützpunkt:
    '  {p - V - q} = 0
    Public Class Line2D

        ' implizite Form:
        Private N As Point2D 'Normalvector
        ''' <summary>
        ''' Implicit form: every point p on the line satisfies N·p + c = 0, as set by
        ''' ExplicitToImplicit. N and c may share any scale factor; Normalized records whether N and
        ''' V have unit length.
        ''' </summary>
        Private c As Double       'Abstand Ursprung -c
        ' explizit:
        Private U As Point2D 'point on the line
        ''' <summary>
        ''' U and V describe the same line as N and c. Every setter recomputes one pair from the
        ''' other so that both stay consistent.
        ''' </summary>
        Private V As Point2D 'unit vector along line
        ' gehört zur Implemntierung:
        Private Normalized As Boolean

        Public Sub New() 'default Constructor
            N = New Point2D
            c = 0.0
            U = New Point2D
            V = New Point2D
            Normalized = False
        End Sub


        ''' <summary>
        ''' New Point2D objects are made, so the two lines never share N, U or V. An lLine of
        ''' Nothing throws.
        ''' </summary>
        Public Sub New(ByVal lLine As Line2D) 'Copy Constructor
            N = New Point2D(lLine.N)
            c = lLine.c
            U = New Point2D(lLine.U)
            V = New Point2D(lLine.V)
            Normalized = lLine.Normalized
        End Sub


        Public Sub New(ByVal p1 As Point2D, ByVal p2 As Point2D) 'Linie durch 2 Punkte
            U = New Point2D(p1)
            ' If p1 and p2 coincide, Normalize returns the zero vector, so V, N and c all end up
            ' zero.
            V = (p2 - p1).Normalize
            Normalized = True
            ' N has to exist before ExplicitToImplicit copies into it. Example: p1 = (0, 0), p2 =
            ' (2, 0) gives V = (1, 0), N = (0, 1), c = 0.
            N = New Point2D
            ExplicitToImplicit()

        End Sub

        '====================================== 
        ' Copy method kopiert Linienwerte
        '======================================
        Public Sub Copy(ByVal lLine As Line2D)
            N.Copy(lLine.N)
            c = lLine.c
            U.Copy(lLine.U)
            V.Copy(lLine.V)
            Normalized = lLine.Normalized
        End Sub

        '====================================== 
        ' Funktionsname :    ThroughTwoPoints
        ' Beschreibung:      Erstellt eine Linie durch die beiden
        '                    Punkte und rechnet die implizite Form 
        '                    mit hinein
        ' Übergabeparameter: p1, p2 :  als Punkte 
        ' =======================================
        Public Sub ThroughTwoPoints(ByVal p1 As Point2D, ByVal p2 As Point2D)
            ' Copies into the existing U and V rather than replacing them.
            U.Copy(p1)
            V.Copy((p2 - p1).Normalize)
            Normalized = True
            Call ExplicitToImplicit()
        End Sub

        '====================================== 
        ' Funktionsname :    ToString
        ' Beschreibung:      Ausgabe als String
        ' =======================================
        Public Overrides Function ToString() As String
            ToString = "{N:" & Me.N.ToString & ";" & Me.c.ToString & ";U:" & _
                Me.U.ToString & ";V:" & Me.V.ToString & ";" & _
                IIf(Me.Normalized = True, "Norm", "NotNorm") & "}"
        End Function

        '====================================== 
        ' Funktionsname :    ToStringFormat
        ' Beschreibung:      Ausgabe als String mit ausdrücklichen
        '                    Format
        ' Übergabeparameter: Format
        ' =======================================
        Public Function ToStringFormat(ByVal Format As String) As String
            ToStringFormat = "{N:" & Me.N.ToStringFormat(Format) & ";" & Me.c.ToString(Format) & ";U:" & _
                Me.U.ToStringFormat(Format) & ";V:" & Me.V.ToStringFormat(Format) & ";" & _
                IIf(Me.Normalized = True, "Norm", "NotNorm") & "}"
        End Function

        '====================================== 
        ' Funktionsname :    == equal comparison
        ' Beschreibung:      testet Linienwertgleichheit
        ' Übergabeparameter: Line1 Line2
        ' =======================================
        Public Shared Operator =(ByVal a As Line2D, ByVal b As Line2D) As Boolean
            'Prüfung auf Übereinstimmung
            Return System.Math.Abs(a.N.x - b.N.x) <= DEF_TOL And System.Math.Abs(a.N.y - b.N.y) <= DEF_TOL And System.Math.Abs(a.c - b.c) <= DEF_TOL

        End Operator

        '====================================== 
        ' Funktionsname :    <> equal comparison
        ' Beschreibung:      testet Linienwertgleichheit
        ' Übergabeparameter: Line1 Line2
        ' =======================================
        Public Shared Operator <>(ByVal a As Line2D, ByVal b As Line2D) As Boolean
            'Prüfung auf Übereinstimmung
            Return System.Math.Abs(a.N.x - b.N.x) > DEF_TOL Or System.Math.Abs(a.N.y - b.N.y) > DEF_TOL Or System.Math.Abs(a.c - b.c) > DEF_TOL

        End Operator


        ''' <summary>
        ''' The properties return copies, so changing a returned point never alters the line.
        ''' </summary>
        Public ReadOnly Property pN() As Point2D
            Get
                Return New Point2D(N)
            End Get
        End Property

        Public ReadOnly Property dC() As Double
            Get
                Return c
            End Get
        End Property

        Public ReadOnly Property pU() As Point2D
            Get
                Return New Point2D(U)
            End Get
        End Property

        Public ReadOnly Property pV() As Point2D
            Get
                Return New Point2D(V)
            End Get
        End Property

        Public ReadOnly Property IsNormalized() As Boolean
            Get
                Return Normalized
            End Get
        End Property

        Public Sub SetImplicit(ByVal pNormal As Point2D, ByVal dc As Double)
            N.Copy(pNormal)
            c = dc
            Normalized = False
            ' This runs while Normalized is False, so PointOnLineNearestPoint divides by |N| and U
            ' comes out right for a normal of any length. Example: SetImplicit((0, 2), −4) is the
            ' line y = 2. It gives U = (0, 2) and V = (2, 0), and after Normalize N = (0, 1), V =
            ' (1, 0) and c = −2.
            ImplicitToExplicit()
            Normalize()

        End Sub

        Public Sub SetExplicit(ByVal pU As Point2D, ByVal pV As Point2D)
            U.Copy(pU)
            V.Copy(pV)
            Normalized = False
            ' ExplicitToImplicit gives N the length of pV, and Normalize then divides c by that
            ' same length, so pV need not be a unit vector.
            ExplicitToImplicit()
            Normalize()
        End Sub

        Public Sub Normalize()
            ' c has to be divided before N is normalized, because afterwards N.Length is 1. A zero
            ' normal makes this Double division give Infinity or NaN instead of raising an
            ' exception.
            c = c / N.Length
            N.NormalizeMe() 'restart normal
            V.NormalizeMe() 'restart tangent
            Normalized = True
        End Sub


        '====================================== 
        ' Funktionsname :    DistanceFromPoint
        ' Beschreibung:      Bestimmt die Entfernung eines Punktses 
        '                    von einer Linie
        ' Übergabeparameter: p  : Zu testender Punkt
        ' =======================================
        Public Function DistanceFromPoint(ByRef p As Point2D) As Double
            Dim pPoint As Point2D

            pPoint = Me.PointOnLineNearestPoint(p)
            Return p.DistanceBetweenPoints(pPoint)
        End Function

        '====================================== 
        ' Funktionsname :    PointOnLineNearestPoint
        ' Beschreibung:      Berechnet den Fußpunkt im Vergleich
        '                    zur (ev. theoretisch) gegenüberlegenden
        '                    Linie eines Punktes p2, wenn der Punkt
        '                    p1 unbekannt ist. Der normierte Punkt
        '                    liegt auch auf der Intersektionslinie.
        ' Übergabeparameter: p : Punkt, zu dem der Fußpunkt bestimmt wird
        ' Änderungen:        oldName: PointPointOnLineNearPoint(p1, p2)
        ' =======================================
        Public Function PointOnLineNearestPoint(ByRef p As Point2D) As Point2D
            Dim c1 As Double

            ' c1 is the signed distance of p times |N|, positive on the side N points to. Example:
            ' the line y = 2 with N = (0, 1), c = −2 and p = (5, 7) gives c1 = 5 and the foot (5,
            ' 2).
            c1 = c + N * p 'p*N+c=d Abstand
            ' With Normalized True, N is taken to have unit length and no division is done.
            If Me.Normalized = False Then      'check if not normal Norm
                c1 = c1 / N.Length  'scale rNormal to unit length
            End If
            ' Scale sets the length of N to c1, so subtracting moves p along the normal onto the
            ' line. A zero N leaves p unchanged.
            Return p - N.Scale(c1)
        End Function


        '====================================== 
        ' Funktionsname :    PointOnLineNearestOrigin 
        ' Beschreibung:      Liefert den Punkt der Linie am nächsten
        '                    zum Nullpunkt
        ' =======================================
        Public Function PointOnLineNearestOrigin() As Point2D 'Punkt
            Dim pTmp As New Point2D(0.0, 0.0)

            PointOnLineNearestOrigin = Me.PointOnLineNearestPoint(pTmp)
        End Function


        '====================================== 
        ' Funktionsname :    PointIntersectWithLine
        ' Beschreibung:      Berechnung des Schnittpunktes mit einer 
        '                    zweiten Linie; wird kein Schnitt möglich
        '                    wird Nothing returniert.
        ' Übergabeparameter: m : Zweite Linie "Punkt1, Punkt2 durch Linie m"
        ' =======================================
        Public Function PointIntersectWithLine(ByVal m As Line2D) As Point2D
            Dim pTMP As Point2D
            Dim Denom As Double

            ' Solves N·(m.U + t·m.V) + c = 0 for t. The denominator is near zero when m runs
            ' parallel to this line. The bound here is DEF_TOL, not the 1e-14 used in
            ' PointOfIntersectionLineLine.
            Denom = N * (m.V) 'Denominator
            If Math.Abs(Denom) <= DEF_TOL Then
                'Gültigkeit prüfen
                Return Nothing
            Else
                ' Example: this line is y = 2 (N = (0, 1), c = −2), and m runs through (0, 0) with
                ' V = (0.7071, 0.7071). That gives t ≈ 2.828 and the point (2, 2). The result does
                ' not depend on the length of N or of m.V.
                pTMP = m.pU - m.pV * ((N * m.U + dC) / Denom)
            End If
            Return pTMP
        End Function

        '====================================== 
        ' Funktionsname :    PerpendicularLineThroughPoint
        ' Beschreibung:      Berechnung einer mit der Linie normal 
        '                    abgehenden Linie durch einen Punkt
        ' Übergabeparameter: p: Punkt rücksichtlich der die Normale 
        '                    berechnet werden soll
        ' =======================================
        Public Function PerpendicularLineThroughPoint(ByRef p As Point2D) As Line2D
            Dim pTmp As Point2D
            Dim l As Line2D

            pTmp = Me.PointOnLineNearestPoint(p)
            ' The new line runs from p toward its foot on this line. If p lies on this line, both
            ' points coincide and the result has zero direction and normal.
            l = New Line2D(p, pTmp)
            Return l
        End Function

        '====================================== 
        ' Funktionsname :    PointOfIntersectionLineLine
        ' Beschreibung:      Findet Schnittpunkt von zwei Linien
        ' Übergabeparameter: l2:  : die Linie mit dem geschnitten wird 
        '                    Intersection: Punkt entgegen
        ' =======================================
        Public Function PointOfIntersectionLineLine(ByRef l2 As Line2D, ByRef Intersection As Point2D) As Boolean
            ' get d to check for intersectionlines
            Dim denom As Double
            Dim num As Double
            Dim t As Double

            denom = N * l2.V 'Denominator
            ' The parallel test here uses 1e-14. When it fails, the function returns False and
            ' leaves Intersection as it was.
            If System.Math.Abs(denom) < 1.0E-14 Then
                ' no findings
                PointOfIntersectionLineLine = False
            Else
                PointOfIntersectionLineLine = True
                num = N * l2.U + c
                t = -num / denom
                ' Scale(t) gives l2.V the length t. That equals l2.V · t only while l2.V has unit
                ' length, as after the two-point constructor, ThroughTwoPoints, SetExplicit or
                ' SetImplicit. Intersection is replaced by a new Point2D, so the caller's variable
                ' is rebound.
                Intersection = l2.U + l2.V.Scale(t)
            End If
        End Function


        '====================================== 
        ' Funktionsname :    ImplicitToExplicit
        ' Beschreibung:      EL: Problem ausgedrückt als explizite
        '                    Geradengleichung
        '                    Änderung der Form hierzu entsprechende 
        '                    Variablen belegen
        ' =======================================
        Private Sub ImplicitToExplicit()
            'The point on the line is the closest point to the origin.
            U.Copy(PointOnLineNearestOrigin())
            'The direction vector of the line is perpendicular
            'to the normal.
            V.Copy((-N).Perpendicular)
        End Sub


        '====================================== 
        ' Funktionsname :    ExplicitToImplicit
        ' Beschreibung:      EL: Problem ausgedrückt als explizite 
        '                    Geradengleichung wird in implizit ausgedrückt
        '                    Änderung der Form hierzu entsprechende 
        '                    Variablen belegen
        ' =======================================
        Private Sub ExplicitToImplicit()
            'The normal to the line is perpendicular to V.
            N.Copy(V.Perpendicular)
            'The constant is the negative of the dot product
            'of any point on the line with the normal. We'll use the point U.
            c = -(N * U)
        End Sub

    End Class 'Line2D 

    '++++++++++++++++++++++++++++++++++++++++++    
    ' Kreis eines Kreises im 2D Raum
    '++++++++++++++++++++++++++++++++++++++++++
    '
    Public Class Circle2D

        Private C As Point2D  'Center Of Circle
        Private r As Double   'Radius of Circle


        Public Sub New() 'default Constructor 
            C = New Point2D(0.0, 0.0)
            r = 1.0
        End Sub

        Public Sub New(ByVal cCircle As Circle2D) 'copy constructor
            C = New Point2D(cCircle.C)
            r = cCircle.r
        End Sub


        Public Sub copy(ByVal cCircle As Circle2D)
            C.Copy(cCircle.C)
            r = cCircle.r
        End Sub

        Public Sub New(ByVal P As Point2D, ByVal Rad As Double)
            C = New Point2D(P)
            ' The constructors store Rad as given; only the Radius setter takes the absolute
            ' value.
            r = Rad
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal Rad As Double)
            C = New Point2D(x, y)
            r = Rad
        End Sub



        '====================================== 
        ' Center
        ' Definition des Kreismittelpunktes
        '======================================
        Public Property Center() As Point2D
            Get
                Return New Point2D(C)
            End Get
            Set(ByVal pCenter As Point2D)
                ' Copies the coordinates into the existing C, so later changes to pCenter do not
                ' move the circle; the getter likewise returns a copy.
                Me.C.x = pCenter.x
                Me.C.y = pCenter.y
            End Set
        End Property

        Public Property CenterX() As Double
            Get
                'X-Koordinaten Wert
                CenterX = C.x
            End Get
            Set(ByVal Value As Double)
                'X-Koordinaten einsetzen 
                C.x = Value
            End Set
        End Property

        Public Property CenterY() As Double
            Get
                'Y-Koordinaten Wert
                CenterY = C.y
            End Get
            Set(ByVal Value As Double)
                'Y-Koordinaten einsetzen
                C.y = Value
            End Set
        End Property

        '====================================== 
        ' Radius
        ' Definition des Kreisradius
        '======================================
        Public Property Radius() As Double
            Get
                Return r
            End Get
            Set(ByVal Value As Double)
                ' Negative input is stored as its absolute value; e.g. −3 gives 3.
                r = System.Math.Abs(Value)
            End Set
        End Property


        '====================================== 
        ' Funktionsname :    ToString
        ' Beschreibung:      Ausgabe als String
        ' =======================================
        Public Overrides Function ToString() As String
            ToString = "{C:" + Me.C.ToString + "R:" + Me.r.ToString + "}"
        End Function

        '====================================== 
        ' Funktionsname :    ToStringFormat
        ' Beschreibung:      Ausgabe als String mit ausdrücklichen
        '                    Format
        ' Übergabeparameter: Format
        ' =======================================
        Public Function ToStringFormat(ByVal Format As String) As String
            ToStringFormat = "{C:" + Me.C.ToStringFormat(Format) + "R:" + Me.r.ToString(Format) + "}"
        End Function

        '====================================== 
        ' Operator "==" - Vergleicht zwei Circle2D  --> True bei Übereinstimmung, False wenn nicht gleich.
        ' über DEF_TOL tolerierte gleichheit
        '======================================
        Public Shared Operator =(ByVal a As Circle2D, ByVal b As Circle2D) As Boolean

            ' Prüfung auf Übereinstimmung
            Return System.Math.Abs(a.CenterX - b.CenterX) <= DEF_TOL And System.Math.Abs(a.CenterY - b.CenterY) <= DEF_TOL And System.Math.Abs(a.Radius - b.Radius) <= DEF_TOL

        End Operator

        '====================================== 
        ' Operator "<>" - Vergleicht zwei Circle2D  --> True bei nicht übereinstimmung, False wenn gleich.
        ' über DEF_TOL tolerierte ungleichheit
        '======================================
        Public Shared Operator <>(ByVal a As Circle2D, ByVal b As Circle2D) As Boolean

            ' Prüfung auf Übereinstimmung
            Return System.Math.Abs(a.CenterX - b.CenterX) > DEF_TOL Or System.Math.Abs(a.CenterY - b.CenterY) > DEF_TOL Or System.Math.Abs(a.Radius - b.Radius) > DEF_TOL

        End Operator

        '====================================== 
        ' Funktionsname :    PointIsInside
        ' Beschreibung:      Testes ob ein Punkt innerhalb des Kreises liegt
        ' Übergabeparameter: Px: Punkt welcher getestet wird
        '                    Tolerance: Toleranz welche berücksichtig wird
        ' Rückgabewert:      Konstanten wird innerhalt und wieviel darüber zurückgegeben
        ' =======================================
        Public Function PointIsInside(ByRef Px As Point2D, Optional ByRef Tolerance As Double = DEF_TOL) As PointPositionCircle
            Dim dDistCalc As Double

            ' The same test as Point2D.PointPositionToCircle, using this circle's center and
            ' radius.
            dDistCalc = (Px - Me.C).Length - Me.Radius
            If System.Math.Abs(dDistCalc) < Tolerance Then
                PointIsInside = PointPositionCircle.CircleOn
            Else
                If dDistCalc < 0 Then
                    PointIsInside = PointPositionCircle.CircleInside
                Else
                    PointIsInside = PointPositionCircle.CircleOutside
                End If
            End If
        End Function
    End Class 'Circle2D

    ''' <summary>
    ''' Values start at 1, so a variable left at its default 0 matches none of the members.
    ''' </summary>
    Public Enum PointPositionCircle As Byte
        CircleInside = 1
        CircleOutside = 2
        CircleOn = 3
    End Enum

    ''' <summary>
    ''' Values start at 1, so a variable left at its default 0 matches none of the members.
    ''' </summary>
    Public Enum PointPositionLine As Byte
        LineLeft = 1
        LineRight = 2
        LineOn = 3
    End Enum

End Class
