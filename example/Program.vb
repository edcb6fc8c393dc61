'======================================
' Beispiel: Punkte, Linien, ein Kreis und eine Matrix aus cls2DArithmetik
'======================================
Module Program
    Sub Main()
        Dim l As New Line2D(New Point2D(0, 2), New Point2D(4, 2))   'y = 2
        Dim m As New Line2D(New Point2D(0, 0), New Point2D(1, 1))   'y = x
        Dim p As New Point2D(5, 7)
        Console.WriteLine("Schnittpunkt l/m:     " & l.PointIntersectWithLine(m).ToStringFormat("0.###"))
        Console.WriteLine("Fusspunkt von " & p.ToString & ": " & l.PointOnLineNearestPoint(p).ToStringFormat("0.###"))
        Console.WriteLine("Abstand zu l:         " & l.DistanceFromPoint(p).ToString("0.###"))
        ' (5,7) lies above the x-axis, so it is on the left side of the direction from (0,0) to
        ' (4,0).
        Console.WriteLine("Seite zu (0,0)->(4,0): " & New Point2D(0, 0).PointPositonToVectorPoint(p, New Point2D(4, 0)).ToString)
        Dim k As New Circle2D(0, 0, 5)
        ' (3,4) lies at distance exactly 5 from the center, so the circle reports it as on its
        ' border.
        Console.WriteLine("(3,4) zum Kreis " & k.ToString & ": " & k.PointIsInside(New Point2D(3, 4)).ToString)
        Dim a As New Matrix3, b As New Matrix3
        a.ToUnit()
        b.ToUnit()
        a(0, 2) = 3
        b(1, 0) = 2
        Console.WriteLine("Matrixprodukt:        " & (a * b).ToString)
    End Sub
End Module
