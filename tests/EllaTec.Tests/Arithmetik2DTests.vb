'======================================
' Tests der Jobs aus shared/JOBS.md, durch die Klassen von cls2DArithmetik
'======================================
Public Class Arithmetik2DTests

    ''' <summary>
    ''' Comparing to 9 decimal places lets results from square roots and trigonometry pass despite
    ''' rounding.
    ''' </summary>
    Private Shared Sub AssertPoint(ByVal x As Double, ByVal y As Double, ByVal p As Point2D)
        Assert.Equal(x, p.x, 9)
        Assert.Equal(y, p.y, 9)
    End Sub

    '=== Job 1: Matrix3
    <Fact>
    Public Sub Matrix3_UnitProductAndToString()
        Dim a As New Matrix3, b As New Matrix3
        a.ToUnit()
        b.ToUnit()
        a(0, 2) = 3
        b(1, 0) = 2
        Dim m As Matrix3 = a * b
        Assert.Equal(2.0, m(1, 0))
        Assert.Equal(3.0, m(0, 2))
        ' Each brace group holds one fixed second index, with the first index varying inside it,
        ' so m(1,0) = 2 is the second entry of the first group and m(0,2) = 3 is the first entry
        ' of the third group.
        Assert.Equal("{{1:2:0}{0:1:0}{3:0:1}}", m.ToString)
        Assert.Equal("{{1:0:0}{0:1:0}{3:0:1}}", a.ToString) 'Operanden bleiben
    End Sub

    <Fact>
    Public Sub Matrix3_OutOfRangeReadsZeroAndDropsWrites()
        ' Indices outside 0..2 read as 0 and writes to them are dropped, so the unit matrix stays
        ' unchanged.
        Dim m As New Matrix3
        m.ToUnit()
        m(3, 0) = 5
        m(-1, 1) = 5
        Assert.Equal(0.0, m(3, 0))
        Assert.Equal(0.0, m(0, -1))
        Assert.Equal("{{1:0:0}{0:1:0}{0:0:1}}", m.ToString)
    End Sub

    '=== Job 2: Vektorarithmetik
    <Fact>
    Public Sub Point2D_VectorArithmetic()
        ' With a = (3,4) and b = (1,2), a * b between points is the dot product 3 + 8 = 11, and
        ' the distance is sqrt(2² + 2²) = sqrt 8.
        Dim a As New Point2D(3, 4), b As New Point2D(1, 2)
        AssertPoint(4, 6, a + b)
        AssertPoint(2, 2, a - b)
        AssertPoint(-3, -4, -a)
        AssertPoint(6, 8, a * 2.0)
        Assert.Equal(11.0, a * b)
        Assert.Equal(5.0, a.Length)
        Assert.Equal(25.0, a.SquaredLength)
        Assert.Equal(Math.Sqrt(8), a.DistanceBetweenPoints(b), 9)
        ' Perpendicular turns (3,4) a quarter turn counterclockwise to (-4,3), and interpolation
        ' at 0.5 gives the midpoint (2,3).
        AssertPoint(-4, 3, a.Perpendicular)
        AssertPoint(2, 3, a.LinearInterpolatedVector(b, 0.5))
        ' The copy constructor gives an independent point, so setting a.x afterwards leaves c at
        ' (3,4), and a Nothing source gives the origin.
        Dim c As New Point2D(a)
        a.x = 9
        AssertPoint(3, 4, c)
        AssertPoint(0, 0, New Point2D(CType(Nothing, Point2D)))
        c.Copy(b)
        AssertPoint(1, 2, c)
        Assert.Equal("{9:4}", a.ToString)
        Assert.Equal("{09:04}", a.ToStringFormat("00"))
    End Sub

    '=== Job 3: Längenänderung
    <Fact>
    Public Sub Point2D_NormalizeAndScale()
        Dim a As New Point2D(3, 4)
        ' Normalize and Scale return new points and leave a unchanged; Scale(10) keeps direction
        ' (0.6,0.8) at length 10, giving (6,8), and only NormalizeMe changes a itself.
        AssertPoint(0.6, 0.8, a.Normalize)
        AssertPoint(6, 8, a.Scale(10))
        AssertPoint(3, 4, a)
        a.NormalizeMe()
        AssertPoint(0.6, 0.8, a)
    End Sub

    <Fact>
    Public Sub Point2D_ZeroVectorStaysUnchanged()
        ' A zero vector has no direction, so the test expects it back as (0,0) rather than an
        ' error.
        Dim z As New Point2D(0, 0)
        AssertPoint(0, 0, z.Normalize)
        AssertPoint(0, 0, z.Scale(10))
        z.NormalizeMe()
        AssertPoint(0, 0, z)
    End Sub

    '=== Job 4: tolerante Gleichheit (DEF_TOL = 1e-6 je Achse)
    <Fact>
    Public Sub Point2D_EqualityWithinDefTol()
        Dim o As New Point2D(0, 0)
        ' An offset of exactly 0.000001 still counts as equal, so the tolerance bound is
        ' inclusive, while 0.000002 on either axis breaks equality.
        Assert.True(o = New Point2D(0.000001, -0.000001))
        Assert.False(o <> New Point2D(0.000001, -0.000001))
        Assert.False(o = New Point2D(0, 0.000002))
        Assert.True(o <> New Point2D(0.000002, 0))
    End Sub

    '=== Job 5: Richtung und Drehung
    <Fact>
    Public Sub Point2D_LineAngleAndRotatePoint()
        Dim o As New Point2D(0, 0)
        ' Angles run counterclockwise from +x in the range 0 to 2π, so (1,-1) gives 7π/4 instead
        ' of -π/4, and two equal points give 0.
        Assert.Equal(7 * Math.PI / 4, o.LineAngle(New Point2D(1, -1)), 9)
        Assert.Equal(3 * Math.PI / 4, o.LineAngle(New Point2D(-1, 1)), 9)
        Assert.Equal(Math.PI, o.LineAngle(New Point2D(-2, 0)), 9)
        Assert.Equal(3 * Math.PI / 2, o.LineAngle(New Point2D(0, -2)), 9)
        Assert.Equal(0.0, o.LineAngle(New Point2D(0, 0)))
        ' These expected values pin down the RotatePoint convention: angle 0 maps (1,2) to (1,-2),
        ' and π/2 maps (1,0) to (0,1).
        AssertPoint(1, -2, New Point2D(1, 2).RotatePoint(0))
        AssertPoint(0, 1, New Point2D(1, 0).RotatePoint(Math.PI / 2))
    End Sub

    '=== Job 6: Seite zu einer gerichteten Linie
    <Fact>
    Public Sub Point2D_SideOfDirectedLine()
        Dim o As New Point2D(0, 0)
        ' Angle 0 points along +x, so (0,1) lies to the left and (0,-1) to the right.
        Assert.Equal(PointPositionLine.LineLeft, o.PointPositonToVectorAngle(New Point2D(0, 1), 0))
        Assert.Equal(PointPositionLine.LineRight, o.PointPositonToVectorAngle(New Point2D(0, -1), 0))
        Dim up As New Point2D(0, 5)
        Assert.Equal(PointPositionLine.LineLeft, o.PointPositonToVectorPoint(New Point2D(-1, 3), up))
        Assert.Equal(PointPositionLine.LineRight, o.PointPositonToVectorPoint(New Point2D(1, 3), up))
        ' (0,9) lies beyond the end point (0,5) and still counts as On, so the side test treats
        ' the direction as an unbounded line.
        Assert.Equal(PointPositionLine.LineOn, o.PointPositonToVectorPoint(New Point2D(0, 9), up))
    End Sub

    <Fact>
    Public Sub LineOnAndCircleOn_WithinTolerance()
        Dim o As New Point2D(0, 0)
        ' An offset of 0.0000009 falls inside the default band and 0.05 falls outside it, but an
        ' explicit tolerance of 0.1 widens the band.
        Assert.Equal(PointPositionLine.LineOn, o.PointPositonToVectorAngle(New Point2D(2, 0.0000009), 0))
        Assert.Equal(PointPositionLine.LineLeft, o.PointPositonToVectorAngle(New Point2D(2, 0.05), 0))
        Assert.Equal(PointPositionLine.LineOn, o.PointPositonToVectorAngle(New Point2D(2, 0.05), 0, 0.1))
        Dim k As New Circle2D(0, 0, 5)
        Assert.Equal(PointPositionCircle.CircleOn, k.PointIsInside(New Point2D(5.0000009, 0)))
        Assert.Equal(PointPositionCircle.CircleOutside, k.PointIsInside(New Point2D(5.1, 0)))
        Assert.Equal(PointPositionCircle.CircleOn, k.PointIsInside(New Point2D(5.1, 0), 0.2))
        ' The tolerance applies on both sides of the radius: 4.9 with tolerance 0.2 is On, just as
        ' 5.1 is.
        Assert.Equal(PointPositionCircle.CircleOn, o.PointPositionToCircle(New Point2D(0, 4.9), 5, 0.2))
    End Sub

    '=== Job 7: Parameter zwischen Q und R, in beiden Richtungen
    <Fact>
    Public Sub Point2D_ParameterBetweenQAndR()
        Dim q As New Point2D(0, 0), r As New Point2D(10, 0)
        ' A point at Q + t·(R − Q) yields t, so 2.5 gives 0.25; points outside the segment give -1
        ' before Q and -2 beyond R, even with Q and R swapped.
        Assert.Equal(0.25, New Point2D(2.5, 0).ParameterOfPointOnLineFromPointToPoint(q, r), 9)
        Assert.Equal(-1.0, New Point2D(-1, 0).ParameterOfPointOnLineFromPointToPoint(q, r))
        Assert.Equal(-2.0, New Point2D(11, 0).ParameterOfPointOnLineFromPointToPoint(q, r))
        Assert.Equal(0.25, New Point2D(7.5, 0).ParameterOfPointOnLineFromPointToPoint(r, q), 9)
        Assert.Equal(-1.0, New Point2D(11, 0).ParameterOfPointOnLineFromPointToPoint(r, q))
        Assert.Equal(-2.0, New Point2D(-1, 0).ParameterOfPointOnLineFromPointToPoint(r, q))
        ' The expected 0.6 is the ratio along y (3 of 5), the axis with the larger change from Q
        ' to R, not the projection 16/26 ≈ 0.615.
        Assert.Equal(0.6, New Point2D(1, 3).ParameterOfPointOnLineFromPointToPoint(New Point2D(0, 0), New Point2D(1, 5)), 9)
    End Sub

    '=== Job 8: Punkt zum Kreis
    <Fact>
    Public Sub PointAgainstCircle()
        Dim o As New Point2D(0, 0)
        Assert.Equal(PointPositionCircle.CircleOn, o.PointPositionToCircle(New Point2D(3, 4), 5))
        Assert.Equal(PointPositionCircle.CircleInside, o.PointPositionToCircle(New Point2D(1, 1), 5))
        Assert.Equal(PointPositionCircle.CircleOutside, o.PointPositionToCircle(New Point2D(6, 0), 5))
        Dim k As New Circle2D(New Point2D(1, 1), 5)
        ' Relative to the center (1,1), the offset of (4,5) is (3,4), which is length 5 and
        ' therefore on the circle, while (7,1) is 6 away and therefore outside.
        Assert.Equal(PointPositionCircle.CircleOn, k.PointIsInside(New Point2D(4, 5)))
        Assert.Equal(PointPositionCircle.CircleInside, k.PointIsInside(New Point2D(2, 2)))
        Assert.Equal(PointPositionCircle.CircleOutside, k.PointIsInside(New Point2D(7, 1)))
    End Sub

    '=== Job 9: Line2D in ihren Formen (hier die Linie x = 3)
    <Fact>
    Public Sub Line2D_Forms()
        Dim l As New Line2D(New Point2D(3, 0), New Point2D(3, 5))
        ' For x = 3 the direction is (0,1), the normal is (-1,0), and dC = 3 satisfies N·P + dC =
        ' -3 + 3 = 0.
        AssertPoint(-1, 0, l.pN)
        Assert.Equal(3.0, l.dC)
        AssertPoint(3, 0, l.pU)
        AssertPoint(0, 1, l.pV)
        Assert.True(l.IsNormalized)
        Assert.Equal("{N:{-1:0};3;U:{3:0};V:{0:1};Norm}", l.ToString)
        Assert.Equal("{N:{-01:00};03;U:{03:00};V:{00:01};Norm}", l.ToStringFormat("00"))

        Dim i As New Line2D
        ' The normal (-2,0) with constant 6 describes -2x + 6 = 0; the test expects it scaled to a
        ' unit normal with dC = 3 and base point (3,0).
        i.SetImplicit(New Point2D(-2, 0), 6)
        AssertPoint(3, 0, i.pU)
        Assert.Equal(3.0, i.dC, 9)
        Assert.True(i = l)
        Dim e As New Line2D
        ' A direction of (0,4) is stored as (0,1), and equality still holds with base point (3,1),
        ' so = compares the lines and not the stored U.
        e.SetExplicit(New Point2D(3, 1), New Point2D(0, 4))
        AssertPoint(0, 1, e.pV)
        Assert.True(e = l)
        e.Normalize()
        Assert.True(e = l)

        Dim k As New Line2D(l)
        Dim t As New Line2D
        t.Copy(l)
        ' Moving l to x = 4 leaves k and t unchanged, so both the copy constructor and Copy
        ' produce independent lines.
        l.ThroughTwoPoints(New Point2D(4, 0), New Point2D(4, 1))
        Assert.Equal(4.0, l.dC)
        Assert.True(k <> l)
        Assert.False(k = l)
        Assert.True(k = t)
        Assert.False(k <> t)
    End Sub

    '=== Job 10: Fußpunkt und Abstand (Linie y = 2)
    <Fact>
    Public Sub Line2D_FootPointAndDistance()
        Dim l As New Line2D(New Point2D(0, 2), New Point2D(4, 2))
        AssertPoint(5, 2, l.PointOnLineNearestPoint(New Point2D(5, 7)))
        AssertPoint(0, 2, l.PointOnLineNearestOrigin)
        Assert.Equal(5.0, l.DistanceFromPoint(New Point2D(5, 7)), 9)
        ' The perpendicular through (5,7) has base point (5,7) and direction (0,-1), so its point
        ' nearest the origin is (5,0).
        Dim s As Line2D = l.PerpendicularLineThroughPoint(New Point2D(5, 7))
        AssertPoint(5, 7, s.pU)
        AssertPoint(0, -1, s.pV)
        AssertPoint(5, 0, s.PointOnLineNearestOrigin)
    End Sub

    '=== Job 11: Schnittpunkt
    <Fact>
    Public Sub Line2D_Intersection()
        Dim l As New Line2D(New Point2D(0, 2), New Point2D(4, 2))
        Dim m As New Line2D(New Point2D(0, 0), New Point2D(1, 1))
        AssertPoint(2, 2, l.PointIntersectWithLine(m))
        Dim s As New Point2D
        ' The Boolean variant reports success and writes the crossing into s.
        Assert.True(l.PointOfIntersectionLineLine(m, s))
        AssertPoint(2, 2, s)
    End Sub

    <Fact>
    Public Sub Line2D_ParallelLinesHaveNoIntersection()
        Dim l As New Line2D(New Point2D(0, 2), New Point2D(4, 2))
        Dim p As New Line2D(New Point2D(0, 5), New Point2D(-3, 5))
        Assert.Null(l.PointIntersectWithLine(p))
        Dim s As New Point2D(7, 8)
        Dim before As Point2D = s
        ' For parallel lines the Boolean variant returns False and leaves s as the same object
        ' with its old values.
        Assert.False(l.PointOfIntersectionLineLine(p, s))
        Assert.Same(before, s)
        AssertPoint(7, 8, s)
    End Sub

    '=== Job 12: Circle2D
    <Fact>
    Public Sub Circle2D_SetUpAndCompare()
        Dim k As New Circle2D(1, 2, 3)
        Assert.Equal("{C:{1:2}R:3}", k.ToString)
        Assert.Equal("{C:{01:02}R:03}", k.ToStringFormat("00"))
        ' Circle equality is tolerant, so a center y off by 0.0000005 still matches, while radius
        ' 3.1 does not.
        Assert.True(k = New Circle2D(New Point2D(1, 2.0000005), 3))
        Assert.True(k <> New Circle2D(1, 2, 3.1))
        Assert.False(k <> New Circle2D(k))
        Dim d As New Circle2D
        Assert.True(d = New Circle2D(0, 0, 1))
        d.copy(k)
        Assert.True(d = k)
        ' A negative radius is stored as its absolute value.
        d.Radius = -4
        Assert.Equal(4.0, d.Radius)
        d.CenterX = 6
        d.CenterY = 7
        AssertPoint(6, 7, d.Center)
        Dim p As New Point2D(8, 9)
        d.Center = p
        ' The Center setter takes a copy, so later changes to p do not reach d, and copying into d
        ' earlier left k unaffected.
        p.x = 0
        Assert.Equal(8.0, d.CenterX)
        Assert.Equal(9.0, d.CenterY)
        AssertPoint(1, 2, k.Center)
    End Sub

End Class
