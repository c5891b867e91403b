' Records clicked canvas points and draws curves through or near them: Bezier, rational Bezier,
' Catmull-Rom, Bessel-Overhauser, B-spline and Lagrange interpolation, plus a convex hull. Each
' click appends a point to MouseDownPointCollection and a parallel RationalBezierPoint entry to
' ListOfBezierWeights. The rational Bezier and Bessel-Overhauser handlers read that entry's Weight
' or OverhauserWeight by matching index. Each draw handler calls a function that returns a sampled
' PointCollection, and PlotPoints joins consecutive samples with black lines; most handlers first
' call ClearAllLines. Catmull-Rom and Bessel-Overhauser spans are turned into four cubic Bezier
' control points and evaluated with the same Bernstein basis as the plain Bezier curve.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

''' <summary>
''' Holds the click state and all the curve math. The curve functions receive the points as a
''' parameter and return sampled collections, leaving the drawing to PlotPoints and the click
''' handlers.
''' </summary>
Class MainWindow

    ''' <summary>
    ''' Clicked positions in canvas coordinates, in click order. Index i here pairs with entry i of
    ''' ListOfBezierWeights.
    ''' </summary>
    Private MouseDownPointCollection As PointCollection = New PointCollection
    ''' <summary>
    ''' Gets one entry per click, added in the same handler as the point, so its count equals the
    ''' point count until Clear All empties both. It is bound to two list controls, and edits made
    ''' there are read back when a draw button is pressed.
    ''' </summary>
    Private ListOfBezierWeights As ObservableCollection(Of RationalBezierPoint) = New ObservableCollection(Of RationalBezierPoint)


    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' Both lists share one collection instance, so the weights and the Overhauser parameters
        ' are shown for the same set of entries.
        lstRationalBezierSegment.ItemsSource = ListOfBezierWeights
        lstBesselOverhauserPoints.ItemsSource = ListOfBezierWeights

    End Sub


    Private Sub cnvMain_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        Dim pointRadius As Double = 2.5
        Dim ps As Point = e.MouseDevice.GetPosition(cnvMain)
        Dim Obj As RationalBezierPoint = New RationalBezierPoint

        ' A weight of 1 on every point makes the rational curve identical to the plain Bezier
        ' curve, because the Bernstein values at any t already sum to 1.
        Obj.Weight = 1
        ' Parameter values start at 1 and rise by one per click (1, 2, 3, ...). This uniform
        ' spacing matches the default t array of PointOnBesselOverhauserCurve until the user edits
        ' it. After Clear All the count is zero again, so numbering restarts at 1.
        Obj.OverhauserWeight = ListOfBezierWeights.Count + 1
        ListOfBezierWeights.Add(Obj)
        MouseDownPointCollection.Add(ps)


        Dim pointDiameter As Double = pointRadius * 2
        Dim controlPoint As Shapes.Ellipse = New Shapes.Ellipse
        controlPoint.Fill = System.Windows.Media.Brushes.Red
        controlPoint.Width = pointDiameter
        controlPoint.Height = pointDiameter
        ' Offsets by half the diameter so the 5-pixel marker is centred on the click position.
        Canvas.SetLeft(controlPoint, ps.X - controlPoint.Height / 2)
        Canvas.SetTop(controlPoint, ps.Y - controlPoint.Width / 2)
        cnvMain.Children.Add(controlPoint)
    End Sub

    Private Sub btnClearAll_Click(sender As Object, e As RoutedEventArgs)
        ' Removes markers, lines and arrow images together, then empties both parallel collections
        ' so that they stay the same length.
        cnvMain.Children.Clear()
        MouseDownPointCollection.Clear()
        If (ListOfBezierWeights.Count <> 0) Then
            ' reset is invoked only on the first entry, and only when one exists, before every
            ' entry is dropped.
            ListOfBezierWeights.Item(0).reset()
        End If
        ListOfBezierWeights.Clear()
    End Sub

#Region "Bezier Curve"

    Private Sub tbnDrawDerivateOfBezierSegment_Click(sender As Object, e As RoutedEventArgs)
        ' Samples at t = 0, 0.3, 0.6 and 0.9, then adds the end value, so both collections hold
        ' five entries and GenerateSlopes can pair them by index. Existing lines are not cleared
        ' first.
        GenerateSlopes(BezierFunction(MouseDownPointCollection, 0.3), DerivateBezierFunction(MouseDownPointCollection, 0.3))
    End Sub

    Private Sub btnDrawDerivativeOfBezierCurveAtPointT_Click(sender As Object, e As RoutedEventArgs)

        ' Empty or non-numeric text is silently ignored, like values outside 0..1.
        If Not IsNumeric(txtBezierDerivativeAtPointT.Text) Then Exit Sub
        Dim tvalue As Double = CDbl(txtBezierDerivativeAtPointT.Text)
        If Not (tvalue >= 0 And tvalue <= 1) Then Exit Sub
        ' Only the start of the returned line is used below; that is the curve point at tvalue.
        ' The line itself is not added to the canvas.
        Dim tangentLine As Shapes.Line = GetDerivativeAtPoint(tvalue, MouseDownPointCollection)
        ' AngleInDegree flips Y so that upward on screen is positive. Negating it gives the
        ' clockwise angle that RotateTransform uses in WPF's y-down coordinates. The derivative is
        ' reduced to a slope drawn toward +X, so the value lies strictly between -90 and 90.
        Dim thetaDegree As Double = GetDerivativeAngleAtPoint(tvalue, MouseDownPointCollection) * -1
        txtDerivativeAngle.Text = thetaDegree.ToString

        ' Removes images left by earlier clicks, so only one arrow is shown at a time.
        RemoveImage()
        Dim rotateImage As Image = New Image

        Dim uriSource As Uri = New Uri("arrow.jpg", UriKind.Relative)
        Dim bArrowImg As BitmapImage = New BitmapImage(uriSource)


        ' Offsets the arrow from the tangent point. Example: with thetaDegree = 0 the angle passed
        ' is -90, so cos = 0 and sin = -1. That gives an offset of (10, -10), putting the image's
        ' corner 10 right of and 10 above the curve point.
        Dim NextPoint As Point = MovePoint(New Point(tangentLine.X1, tangentLine.Y1), 10, thetaDegree - 90)

        rotateImage.Margin = New Thickness(NextPoint.X, NextPoint.Y, 0, 0)
        rotateImage.Source = bArrowImg
        rotateImage.Width = 20
        rotateImage.Height = 20
        rotateImage.Stretch = Stretch.Fill


        ''rotate arrow.jpg to align to the tangent line
        Dim activeRotation As RotateTransform
        activeRotation = New RotateTransform
        ' With the default transform origin and centre, the rotation turns about the image's
        ' top-left corner, not its centre.
        activeRotation.Angle = thetaDegree
        rotateImage.RenderTransform = activeRotation

        ' Lines are not cleared here, so the arrow overlays whatever curve is already drawn.
        cnvMain.Children.Add(rotateImage)

    End Sub

    Private Sub btnDrawRationalBezierSegment_Click(sender As Object, e As RoutedEventArgs)
        ClearAllLines()
        ' The upper bound is Count - 1, giving one slot per entry; with no entries VB creates an
        ' empty array.
        Dim WeightArray(ListOfBezierWeights.Count - 1) As Double
        For ll As Integer = 0 To ListOfBezierWeights.Count - 1
            ' Weights are copied by index, relying on entry ll belonging to click ll.
            ' RationalBasisFunction returns Nothing when the two lengths differ.
            WeightArray(ll) = ListOfBezierWeights(ll).Weight
        Next
        ' A step of 0.01 yields about a hundred segments. The function appends the last control
        ' point, so the curve ends on it.
        PlotPoints(RationalBezierFunction(MouseDownPointCollection, WeightArray, 0.01))
    End Sub

    Private Sub btnDrawBezierSegment_Click(sender As Object, e As RoutedEventArgs)
        ClearAllLines()
        PlotPoints(BezierFunction(MouseDownPointCollection, 0.01))
    End Sub

#End Region


#Region "Catmull Rom Spline"

    Private Sub btnDrawCatmullRomSegement_Click(sender As Object, e As RoutedEventArgs)
        ClearAllLines()
        ' The Catmull-Rom curve passes through every clicked point. With two or fewer points the
        ' clicks themselves are returned and drawn as a straight polyline.
        PlotPoints(CatmullRomSpline(MouseDownPointCollection, 0.01))
    End Sub

#End Region

#Region "Bessel Overhauser Spline"

    Private Sub btnDrawBesselOverhauserSpline_Click(sender As Object, e As RoutedEventArgs)
        ClearAllLines()
        Dim tValues(ListOfBezierWeights.Count - 1) As Double ''for Bessel Overhauser spline, a value t that relates to the length of the lines
        For ll As Integer = 0 To ListOfBezierWeights.Count - 1
            ' Neighbouring values are subtracted and used as divisors in
            ' PointOnBesselOverhauserCurve, so two equal neighbouring values give a zero divisor.
            tValues(ll) = ListOfBezierWeights(ll).OverhauserWeight
        Next
        ' The phantom-parameter code needs at least two t values. That always holds once the
        ' three-point minimum of BesselOverhauserSpline is met.
        PlotPoints(BesselOverhauserSpline(MouseDownPointCollection, tValues, 0.01))

    End Sub
#End Region

#Region "LargrangianInterpolation"
    Private Sub btnDrawLagrangeInterpolation_Click(sender As Object, e As RoutedEventArgs)
        ClearAllLines()
        PlotPoints(LargrangianInterpolation(MouseDownPointCollection, 0.01))
    End Sub
#End Region

#Region "Convex Hull"
    Private Sub btnCalculateConvexHull_Click(sender As Object, e As RoutedEventArgs)
        ClearAllLines()
        ' The hull comes back with its first point repeated at the end, so PlotPoints also draws
        ' the closing edge.
        PlotPoints(ConvexHull2D(MouseDownPointCollection))
    End Sub
#End Region

#Region "Plot Method"
    Private Sub PlotPoints(p As PointCollection)
        ' Draws Count - 1 segments between consecutive samples; an empty or single-point
        ' collection draws nothing.
        For i As Integer = 0 To p.Count - 2
            Dim LineBetweenTwoPoints As Shapes.Line = New Shapes.Line
            LineBetweenTwoPoints.Stroke = System.Windows.Media.Brushes.Black
            LineBetweenTwoPoints.X1 = p(i).X
            LineBetweenTwoPoints.Y1 = p(i).Y
            LineBetweenTwoPoints.StrokeThickness = 2
            LineBetweenTwoPoints.X2 = p(i + 1).X
            LineBetweenTwoPoints.Y2 = p(i + 1).Y
            cnvMain.Children.Add(LineBetweenTwoPoints)
        Next i
    End Sub
    Private Sub ClearAllLines()
        ' Walks backwards so that RemoveAt never shifts an element that has not been visited yet.
        ' Only Line shapes are removed; the Ellipse markers and arrow images remain.
        For i As Integer = cnvMain.Children.Count - 1 To 0 Step -1

            If (TypeOf (cnvMain.Children(i)) Is Shapes.Line) = True Then
                cnvMain.Children.RemoveAt(i)
            End If

        Next i
    End Sub
#End Region

#Region "Remove Image"

    Private Sub RemoveImage()
        ' Uses the same backward walk as ClearAllLines, but removes only Image children such as
        ' the tangent arrow.
        For i As Integer = cnvMain.Children.Count - 1 To 0 Step -1

            If (TypeOf (cnvMain.Children(i)) Is Image) = True Then
                cnvMain.Children.RemoveAt(i)
            End If

        Next i
    End Sub

#End Region

    ''' <summary>
    ''' Draws a 10-pixel stub at each curve sample p(i), with a slope equal to the Y over X of the
    ''' derivative at the same index. p and pp must have equal length, which holds when
    ''' BezierFunction and DerivateBezierFunction get the same step size. Each stub runs toward +X
    ''' whatever the sign of the derivative.
    ''' </summary>
    Private Sub GenerateSlopes(p As PointCollection, pp As PointCollection)
        For i As Integer = 0 To pp.Count - 1
            Dim slope As Double = pp(i).Y / pp(i).X
            Dim slopeLine As Shapes.Line = New Shapes.Line
            slopeLine.Stroke = System.Windows.Media.Brushes.Black
            slopeLine.X1 = p(i).X
            slopeLine.Y1 = p(i).Y
            slopeLine.StrokeThickness = 2
            slopeLine.X2 = p(i).X + 10

            slopeLine.Y2 = p(i).Y + (10 * slope)

            cnvMain.Children.Add(slopeLine)
        Next
    End Sub
    ''' <summary>
    ''' Returns the angle in degrees from start to endd, subtracting Y the other way round so that
    ''' upward on screen is positive. Example: start (0,0) and endd (10,-10) give dxx = 10, dyy = 10
    ''' and 45 degrees. Atan2 keeps the result within -180..180.
    ''' </summary>
    Private Function AngleInDegree(start As Point, endd As Point) As Double
        Dim dxx As Double
        dxx = endd.X - start.X
        Dim dyy As Double
        dyy = start.Y - endd.Y

        Dim radians As Double
        radians = Math.Atan2(dyy, dxx)
        Dim degree As Double
        degree = radians * 180 / Math.PI
        Return degree
    End Function
    ''' <summary>
    ''' Performs the same computation as AngleInDegree, step for step.
    ''' </summary>
    Private Function AngleInRadianer(start As Point, endd As Point) As Double
        Dim dxx As Double
        dxx = endd.X - start.X
        Dim dyy As Double
        dyy = start.Y - endd.Y

        Dim radians As Double
        radians = Math.Atan2(dyy, dxx)
        Dim degree As Double
        degree = radians * 180 / Math.PI
        Return degree
    End Function
    ''' <summary>
    ''' Adds to StartPoint the offset Length·(cos θ − sin θ, sin θ + cos θ), with θ given in
    ''' degrees. Example: θ = 0 and Length = 10 give (10, 10). For any θ the offset's length is
    ''' Length times the square root of 2.
    ''' </summary>
    Private Function MovePoint(StartPoint As Point, Length As Double, Optional theta As Double = 90) As Point
        Dim TempPoint As Point = New Point
        Dim xOffset As Double
        Dim yOffset As Double
        theta = theta * Math.PI / 180
        xOffset = ((Math.Cos(theta) * Length) - (Math.Sin(theta) * Length))
        yOffset = ((Math.Sin(theta) * Length) + (Math.Cos(theta) * Length))

        TempPoint.X = xOffset + StartPoint.X
        TempPoint.Y = yOffset + StartPoint.Y
        Return TempPoint
    End Function

    Private Function GetEucledianDistance(p1 As Point, p2 As Point) As Double


        ' Straight-line distance; for (0,0) and (3,4) it is 5.
        Dim dist As Double = Math.Sqrt(((p1.X - p2.X) ^ 2) + ((p1.Y - p2.Y) ^ 2))

        Return dist


    End Function


#Region "Bezier Curve"


    ''' <summary>
    ''' Samples the Bezier curve of all points at t = 0, StepSize, 2·StepSize and so on up to 1.
    ''' Each sample is a Bernstein-weighted sum of the control points. Needs at least one point.
    ''' </summary>
    Private Function BezierFunction(p As PointCollection, StepSize As Double) As PointCollection


        Dim TempPointCollection As PointCollection = New PointCollection

        For t As Double = 0 To 1 Step StepSize
            ' One call per t gives all p.Count basis values of degree p.Count − 1, in the same
            ' order as the points.
            Dim tempvalue() As Double = AllBernstein(p.Count, t)
            Dim tempX As Double = 0
            Dim tempY As Double = 0
            For j As Integer = 0 To p.Count - 1
                tempX = tempX + tempvalue(j) * p(j).X
                tempY = tempY + tempvalue(j) * p(j).Y
            Next j
            TempPointCollection.Add(New Point(tempX, tempY))
        Next t
        ' Adding StepSize repeatedly in floating point may stop just short of 1, so the last
        ' control point, the curve's value at t = 1, is appended explicitly. If the loop did reach
        ' 1, that point appears twice.
        TempPointCollection.Add(p(p.Count - 1))
        Return TempPointCollection
    End Function

    ''' <summary>
    ''' Builds the n Bernstein polynomials of degree n − 1 at u in place, raising the degree by one
    ''' on each pass of j. Example for n = 3, u = 0.5: after j = 1, B = [0.5, 0.5]; after j = 2, B =
    ''' [0.25, 0.5, 0.25]. For u in 0..1 the values are non-negative and sum to 1.
    ''' </summary>
    Private Function AllBernstein(n As Integer, u As Double) As Double()
        Dim B(n - 1) As Double
        Dim u1, saved, temp As Double
        B(0) = 1
        u1 = 1 - u
        For j As Integer = 1 To n - 1
            saved = 0
            ' Each old value splits into a (1 − u) share kept at index jk and a u share carried
            ' into index jk + 1 through saved. That is why temp is read before B(jk) is
            ' overwritten.
            For jk As Integer = 0 To j - 1
                temp = B(jk)
                B(jk) = saved + u1 * temp
                saved = u * temp
            Next jk
            ' The last carried share becomes the new highest-index value.
            B(j) = saved
        Next j
        Return B

    End Function

    ''' <summary>
    ''' Samples the derivative vector on the same t grid as BezierFunction, then adds the value at t
    ''' = 1, so the two results line up index for index. The entries are direction vectors, not
    ''' positions.
    ''' </summary>
    Private Function DerivateBezierFunction(p As PointCollection, StepSize As Double) As PointCollection
        Dim TempPointCollection As PointCollection = New PointCollection
        For t As Double = 0 To 1 Step StepSize
            Dim tempvalue() As Double = AllDerivateBernstein(p.Count, t)
            Dim tempX As Double = 0
            Dim tempY As Double = 0
            For j As Integer = 0 To p.Count - 1
                tempX = tempX + tempvalue(j) * p(j).X
                tempY = tempY + tempvalue(j) * p(j).Y
            Next j
            TempPointCollection.Add(New Point(tempX, tempY))
        Next t
        ' Evaluated explicitly at 1 for the same reason the position function appends its last
        ' point: the stepped loop may not land on 1.
        Dim tempvalueEnd() As Double = AllDerivateBernstein(p.Count, 1)
        Dim tempXend As Double = 0
        Dim tempYend As Double = 0
        For j As Integer = 0 To p.Count - 1
            tempXend = tempXend + tempvalueEnd(j) * p(j).X
            tempYend = tempYend + tempvalueEnd(j) * p(j).Y
        Next j
        TempPointCollection.Add(New Point(tempXend, tempYend))
        Return TempPointCollection
    End Function

    ''' <summary>
    ''' Evaluates a single point at the parameter t, 0..1.
    ''' </summary>
    Private Function PointBezierFunction(p As PointCollection, t As Double) As Point
        ' Uses the same weighted sum as one pass of BezierFunction. Every point of the Catmull-Rom
        ' and Bessel-Overhauser curves is evaluated here with four control points.
        Dim tempvalue() As Double = AllBernstein(p.Count, t)
        Dim tempX As Double = 0
        Dim tempY As Double = 0
        For j As Integer = 0 To p.Count - 1
            tempX = tempX + tempvalue(j) * p(j).X
            tempY = tempY + tempvalue(j) * p(j).Y
        Next j

        Return New Point(tempX, tempY)
    End Function

    ''' <summary>
    ''' Returns a green line, 10 pixels wide in X, that starts on the curve at k. The first half
    ''' locates the point; the second half finds the derivative whose Y/X ratio sets the line's
    ''' slope.
    ''' </summary>
    Private Function GetDerivativeAtPoint(k As Double, p As PointCollection) As Shapes.Line
        '''Establish derivative value k at point T
        Dim TempPointCollection As PointCollection = New PointCollection
        Dim tempvalue() As Double = AllBernstein(p.Count, k)
        Dim tempX As Double = 0
        Dim tempY As Double = 0
        For j As Integer = 0 To p.Count - 1
            tempX = tempX + tempvalue(j) * p(j).X
            tempY = tempY + tempvalue(j) * p(j).Y
        Next j
        TempPointCollection.Add(New Point(tempX, tempY))

        '''/Get the derivative at T

        tempvalue = AllDerivateBernstein(p.Count, k)
        tempX = 0
        tempY = 0
        For j As Integer = 0 To p.Count - 1
            tempX = tempX + tempvalue(j) * p(j).X
            tempY = tempY + tempvalue(j) * p(j).Y
        Next j
        ' Only the ratio survives, so the line always extends toward +X. A derivative with zero X
        ' gives an infinite or NaN Double here rather than an exception.
        Dim slope As Double = tempY / tempX

        Dim TempSlope As Shapes.Line = New Shapes.Line
        TempSlope.Stroke = System.Windows.Media.Brushes.DarkGreen
        TempSlope.X1 = TempPointCollection(0).X
        TempSlope.Y1 = TempPointCollection(0).Y
        TempSlope.StrokeThickness = 2
        TempSlope.X2 = TempPointCollection(0).X + 10
        TempSlope.Y2 = TempPointCollection(0).Y + (10 * slope)

        Return TempSlope

    End Function

    ''' <summary>
    ''' Repeats the point-and-slope computation of GetDerivativeAtPoint and turns the slope into an
    ''' angle through AngleInDegree. Example: slope 1, where Y grows with X and so points downward
    ''' on screen, gives (x, y) and (x + 10, y + 10), which is −45 degrees.
    ''' </summary>
    Private Function GetDerivativeAngleAtPoint(k As Double, p As PointCollection) As Double
        'Establish derivative value k at point T
        Dim TempPointCollection As PointCollection = New PointCollection
        Dim tempvalue() As Double = AllBernstein(p.Count, k)
        Dim tempX As Double = 0
        Dim tempY As Double = 0
        For j As Integer = 0 To p.Count - 1
            tempX = tempX + tempvalue(j) * p(j).X
            tempY = tempY + tempvalue(j) * p(j).Y
        Next j
        TempPointCollection.Add(New Point(tempX, tempY))

        '''/Get the derivative at T

        tempvalue = AllDerivateBernstein(p.Count, k)
        tempX = 0
        tempY = 0
        For j As Integer = 0 To p.Count - 1
            tempX = tempX + tempvalue(j) * p(j).X
            tempY = tempY + tempvalue(j) * p(j).Y
        Next j
        Dim slope As Double = tempY / tempX

        Dim TempPoint1 As Point = New Point
        Dim TempPoint2 As Point = New Point

        TempPoint1.X = TempPointCollection(0).X
        TempPoint1.Y = TempPointCollection(0).Y

        TempPoint2.X = TempPointCollection(0).X + 10
        TempPoint2.Y = TempPointCollection(0).Y + (10 * slope)


        Dim theta As Double = AngleInDegree(TempPoint1, TempPoint2)

        Return theta

    End Function

#End Region

#Region "Rational Bezier"

    ''' <summary>
    ''' Samples like BezierFunction but with rational basis values, so a larger weight pulls the
    ''' curve toward its point. The last point is appended for the same reason as in BezierFunction.
    ''' </summary>
    Private Function RationalBezierFunction(p As PointCollection, Weight() As Double, StepSize As Double) As PointCollection

        Dim TempPointCollection As PointCollection = New PointCollection

        For t As Double = 0 To 1 Step StepSize
            Dim tempvalue() As Double = RationalBasisFunction(p.Count, t, Weight)
            Dim tempX As Double = 0
            Dim tempY As Double = 0
            For j As Integer = 0 To p.Count - 1
                tempX = tempX + tempvalue(j) * p(j).X
                tempY = tempY + tempvalue(j) * p(j).Y
            Next j
            TempPointCollection.Add(New Point(tempX, tempY))
        Next t
        TempPointCollection.Add(p(p.Count - 1))
        Return TempPointCollection
    End Function

    ''' <summary>
    ''' Returns n values built from the degree n − 2 Bernstein basis: the first is −n·B(0), the last
    ''' is n·B(n − 2), and each middle one is n times the difference of its two neighbours. Example
    ''' n = 3, u = 0.5: B = [0.5, 0.5], result [−1.5, 0, 1.5]. Summing these against the points
    ''' gives a vector along the tangent.
    ''' </summary>
    Private Function AllDerivateBernstein(n As Integer, u As Double) As Double()
        Dim B() As Double = AllBernstein(n - 1, u)
        Dim dB(n - 1) As Double
        For j As Integer = 0 To n - 1
            If (j = 0) Then
                dB(j) = n * -B(j)
            ElseIf (j = (n - 1)) Then
                dB(j) = n * (B(j - 1))
            Else
                dB(j) = n * (B(j - 1) - B(j))
            End If
        Next j
        Return dB
    End Function

    ''' <summary>
    ''' Divides each weighted Bernstein value by their total, so the results sum to 1. Example: n =
    ''' 3, u = 0.5, weights [1, 2, 1]: B = [0.25, 0.5, 0.25], sum = 1.5, result ≈ [0.167, 0.667,
    ''' 0.167]. A length mismatch returns Nothing, and zero or negative weights can make the sum
    ''' zero.
    ''' </summary>
    Private Function RationalBasisFunction(n As Integer, u As Double, weight() As Double) As Double()
        If (weight.Length <> n) Then Return Nothing

        Dim B() As Double = AllBernstein(n, u)
        Dim Rb(n - 1) As Double
        Dim sum As Double = 0
        For i As Integer = 0 To n - 1
            sum = sum + B(i) * weight(i)
        Next i
        For i As Integer = 0 To n - 1
            Rb(i) = (B(i) * weight(i)) / sum
        Next i
        Return Rb
    End Function

#End Region

#Region "Catmull Rom Spline"

    ''Catmull Rom Spline can be solved as Bezier Curve
    ''first by getting the middle points
    ''second by converting those points into Bezier Control Points

    Public Function PointOnCatmullRomCurve(p0 As Point, p1 As Point, p2 As Point, p3 As Point, t As Double) As Point
        '''Create Bezier Control Points from the middle points
        Dim xC2 As Double = 0.5 * (p2.X - p0.X)
        ' xC2/yC2 and xC3/yC3 are half the chords p0→p2 and p1→p3, which are the Catmull-Rom
        ' tangents at p1 and p2.
        Dim xC3 As Double = 0.5 * (p3.X - p1.X)
        Dim yC2 As Double = 0.5 * (p2.Y - p0.Y)
        Dim yC3 As Double = 0.5 * (p3.Y - p1.Y)

        Dim ConvToBezieControlPoints As PointCollection = New PointCollection

        ConvToBezieControlPoints.Add(p1)
        ' The inner control points of a cubic Bezier sit one third of the end tangent away from
        ' its ends. For p0 = (0,0), p1 = (10,0), p2 = (20,0) this gives p1 + (10/3, 0).
        ConvToBezieControlPoints.Add(New Point(p1.X + ((1 / 3) * xC2), p1.Y + ((1 / 3) * yC2)))
        ConvToBezieControlPoints.Add(New Point(p2.X - ((1 / 3) * xC3), p2.Y - ((1 / 3) * yC3)))
        ConvToBezieControlPoints.Add(p2)

        ' Returns p1 at t = 0 and p2 at t = 1, so each call covers only the middle span of the
        ' four points.
        Return PointBezierFunction(ConvToBezieControlPoints, t)

    End Function


    ''' <summary>
    ''' Interpolates every point with one Catmull-Rom span per neighbouring pair, and returns the
    ''' input collection itself for fewer than three points. Polygon mode wraps the indices to close
    ''' the loop; otherwise phantom points are added at both ends.
    ''' </summary>
    Public Function CatmullRomSpline(Points As PointCollection, Optional InterpolationStep As Double = 0.1, Optional IsPolygon As Boolean = False) As PointCollection
        Dim TempPointCollection As PointCollection = New PointCollection
        If Points.Count <= 2 Then Return Points
        If IsPolygon = True Then
            For j As Integer = 0 To Points.Count - 1
                If j = 0 Then
                    ' Each span stops one step short of 1 so that its end point is not repeated as
                    ' the start of the next span.
                    For t As Double = 0 To 1 - InterpolationStep Step InterpolationStep
                        ' For the first point, the last point serves as the previous neighbour,
                        ' which closes the loop.
                        TempPointCollection.Add(PointOnCatmullRomCurve(Points(Points.Count - 1), Points(j), Points(j + 1), Points(j + 2), t))
                    Next
                ElseIf j = (Points.Count - 1) Then
                    For t As Double = 0 To 1 - InterpolationStep Step InterpolationStep
                        TempPointCollection.Add(PointOnCatmullRomCurve(Points(j - 1), Points(j), Points(0), Points(1), t))
                    Next
                ElseIf j = (Points.Count - 2) Then
                    For t As Double = 0 To 1 - InterpolationStep Step InterpolationStep
                        TempPointCollection.Add(PointOnCatmullRomCurve(Points(j - 1), Points(j), Points(j + 1), Points(0), t))
                    Next
                Else
                    For t As Double = 0 To 1 - InterpolationStep Step InterpolationStep
                        TempPointCollection.Add(PointOnCatmullRomCurve(Points(j - 1), Points(j), Points(j + 1), Points(j + 2), t))
                    Next
                End If
            Next
        Else

            Dim listYList As List(Of Double) = New List(Of Double)
            Dim listXList As List(Of Double) = New List(Of Double)
            ' The phantom point lies half the first chord before Points(0); for (0,0) followed by
            ' (10,0) it is (−5, 0).
            listXList.Add(Points(0).X - (Points(1).X - Points(0).X) / 2)
            listYList.Add(Points(0).Y - (Points(1).Y - Points(0).Y) / 2)

            For Each pps As Point In Points
                listXList.Add(pps.X)
                listYList.Add(pps.Y)
            Next

            ' Likewise, this phantom point lies half the last chord past the final point.
            listXList.Add(Points(Points.Count - 1).X + (Points(Points.Count - 1).X - Points(Points.Count - 2).X) / 2)
            listYList.Add(Points(Points.Count - 1).Y + (Points(Points.Count - 1).Y - Points(Points.Count - 2).Y) / 2)

            Dim AddedPointCollection As PointCollection = New PointCollection
            For i As Integer = 0 To listYList.Count - 1
                AddedPointCollection.Add(New Point(listXList(i), listYList(i)))
            Next

            ' With n points the extended list holds n + 2, so j runs from 3 to n + 1 and gives n −
            ' 1 spans. Span j goes from Points(j − 3) to Points(j − 2).
            For j As Integer = 3 To AddedPointCollection.Count - 1

                For t As Double = 0 To 1 - InterpolationStep Step InterpolationStep

                    TempPointCollection.Add(PointOnCatmullRomCurve(AddedPointCollection(j - 3), AddedPointCollection(j - 2), AddedPointCollection(j - 1), AddedPointCollection(j), t))

                Next

            Next

            ' Spans stop short of 1, so the final clicked point is appended to finish the curve.
            TempPointCollection.Add(Points(Points.Count - 1))

        End If
        Return TempPointCollection

    End Function

#End Region

#Region "Bessel Overhauser"
    ''' <summary>
    ''' Follows the layout of CatmullRomSpline, but each point carries its own parameter value from
    ''' t, which scales the tangents. In non-polygon mode t needs one value per point. Polygon mode
    ''' ignores t and uses uniform spacing.
    ''' </summary>
    Public Function BesselOverhauserSpline(Points As PointCollection, t() As Double, Optional InterpolationStep As Double = 0.1, Optional IsPolygon As Boolean = False) As PointCollection
        Dim TempPointCollection As PointCollection = New PointCollection
        If Points.Count <= 2 Then Return Points
        If IsPolygon = True Then
            For j As Integer = 0 To Points.Count - 1
                If j = 0 Then
                    For u As Double = 0 To 1 - InterpolationStep Step InterpolationStep
                        TempPointCollection.Add(PointOnBesselOverhauserCurve(Points(Points.Count - 1), Points(j), Points(j + 1), Points(j + 2), u))
                    Next
                ElseIf j = (Points.Count - 1) Then
                    For u As Double = 0 To 1 - InterpolationStep Step InterpolationStep
                        TempPointCollection.Add(PointOnBesselOverhauserCurve(Points(j - 1), Points(j), Points(0), Points(1), u))
                    Next
                ElseIf j = (Points.Count - 2) Then
                    For u As Double = 0 To 1 - InterpolationStep Step InterpolationStep
                        TempPointCollection.Add(PointOnBesselOverhauserCurve(Points(j - 1), Points(j), Points(j + 1), Points(0), u))
                    Next
                Else
                    For u As Double = 0 To 1 - InterpolationStep Step InterpolationStep
                        TempPointCollection.Add(PointOnBesselOverhauserCurve(Points(j - 1), Points(j), Points(j + 1), Points(j + 2), u))
                    Next
                End If

            Next
        Else
            Dim listYList As List(Of Double) = New List(Of Double)
            Dim listXList As List(Of Double) = New List(Of Double)

            listXList.Add(Points(0).X - (Points(1).X - Points(0).X) / 2)
            listYList.Add(Points(0).Y - (Points(1).Y - Points(0).Y) / 2)

            Dim tList As List(Of Double) = New List(Of Double)

            ' Goes before the first value by half the first interval, like the phantom point. With
            ' t = 1, 2, 3 this is 0.5. At least two t values are required.
            tList.Add(t(0) - (t(1) - t(0)) / 2)

            Dim TCounter1 As Integer = 0
            For Each pps As Point In Points

                listXList.Add(pps.X)
                listYList.Add(pps.Y)
                ' Parameter values are copied in point order, keeping tList aligned with
                ' AddedPointCollection.
                tList.Add(t(TCounter1))
                TCounter1 += 1
            Next

            listXList.Add(Points(Points.Count - 1).X + (Points(Points.Count - 1).X - Points(Points.Count - 2).X) / 2)
            listYList.Add(Points(Points.Count - 1).Y + (Points(Points.Count - 1).Y - Points(Points.Count - 2).Y) / 2)

            ' Extends past the last value by half the last interval, mirroring the trailing
            ' phantom point; with t = 1, 2, 3 this is 3.5.
            tList.Add(t(Points.Count - 1) + (t(Points.Count - 1) - t(Points.Count - 2)) / 2)

            Dim AddedPointCollection As PointCollection = New PointCollection
            For i As Integer = 0 To listYList.Count - 1
                AddedPointCollection.Add(New Point(listXList(i), listYList(i)))
            Next
            For j As Integer = 3 To AddedPointCollection.Count - 1

                For u As Double = 0 To 1 - InterpolationStep Step InterpolationStep
                    ' The four parameter values for window j − 3..j are rebuilt for each u; they
                    ' match the four points passed alongside them.
                    Dim collection As List(Of Double) = New List(Of Double)
                    collection.Add(tList(j - 3))
                    collection.Add(tList(j - 2))
                    collection.Add(tList(j - 1))
                    collection.Add(tList(j))

                    TempPointCollection.Add(PointOnBesselOverhauserCurve(AddedPointCollection(j - 3), AddedPointCollection(j - 2), AddedPointCollection(j - 1), AddedPointCollection(j), u, collection.ToArray))
                Next

            Next

            TempPointCollection.Add(Points(Points.Count - 1))
        End If
        Return TempPointCollection
    End Function

    ''' <summary>
    ''' Builds one cubic Bezier span from p1 to p2, whose end tangents are interval-weighted
    ''' averages of the neighbouring chord slopes, and evaluates it at u. Without t the parameters
    ''' 1..4 are used, and the control points then equal those of PointOnCatmullRomCurve.
    ''' </summary>
    Public Function PointOnBesselOverhauserCurve(p0 As Point, p1 As Point, p2 As Point, p3 As Point, u As Double, Optional t() As Double = Nothing) As Point

        Dim m2Dx As Double
        Dim m3Dx As Double
        Dim m2Dy As Double
        Dim m3Dy As Double
        Dim dx As Double
        Dim dy As Double
        Dim TempPointCollection As PointCollection = New PointCollection

        ' With uniform spacing of 1, dx becomes (p2 − p0)/2 and the inner control point becomes p1
        ' + (p2 − p0)/6, exactly the Catmull-Rom value.
        If t Is Nothing Then
            ReDim t(3)

            t(0) = 1
            t(1) = 2
            t(2) = 3
            t(3) = 4
        End If

        ' Slopes are chord differences divided by parameter differences, so neighbouring t values
        ' must differ for the Double division to be finite.
        m2Dx = (p2.X - p1.X) / (t(2) - t(1))
        m3Dx = (p1.X - p0.X) / (t(1) - t(0))
        m2Dy = (p2.Y - p1.Y) / (t(2) - t(1))
        m3Dy = (p1.Y - p0.Y) / (t(1) - t(0))

        ' The tangent at p1 averages the incoming slope m3 and the outgoing slope m2, each
        ' weighted by the length of the opposite interval.
        dx = ((t(2) - t(1)) * m3Dx + (t(1) - t(0)) * m2Dx) / (t(2) - t(0))
        dy = ((t(2) - t(1)) * m3Dy + (t(1) - t(0)) * m2Dy) / (t(2) - t(0))

        TempPointCollection.Add(p1)
        ' Scaled by a third of the p1..p2 interval to turn the tangent into a Bezier control
        ' offset.
        TempPointCollection.Add(New Point(p1.X + (1 / 3) * (t(2) - t(1)) * dx, p1.Y + (1 / 3) * (t(2) - t(1)) * dy))

        ' The same construction, shifted one point to the right, gives the tangent at p2.
        m2Dx = (p3.X - p2.X) / (t(3) - t(2))
        m3Dx = (p2.X - p1.X) / (t(2) - t(1))
        m2Dy = (p3.Y - p2.Y) / (t(3) - t(2))
        m3Dy = (p2.Y - p1.Y) / (t(2) - t(1))

        dx = ((t(3) - t(2)) * m3Dx + (t(2) - t(1)) * m2Dx) / (t(3) - t(1))
        dy = ((t(3) - t(2)) * m3Dy + (t(2) - t(1)) * m2Dy) / (t(3) - t(1))

        ' Subtracted so that the control point lies before p2 along its tangent.
        TempPointCollection.Add(New Point(p2.X - (1 / 3) * (t(2) - t(1)) * dx, p2.Y - (1 / 3) * (t(2) - t(1)) * dy))

        TempPointCollection.Add(p2)

        Return PointBezierFunction(TempPointCollection, u)

    End Function
#End Region

#Region "BSpline"
    Private Sub btnDrawBSplineCurve_Click(sender As Object, e As RoutedEventArgs)
        ' A clamped cubic knot vector: four zeros then four ones, one span over 0..1. With four
        ' clicks FindSpan returns 3 for every t below 1, so all four points weight the curve. The
        ' curve then matches their cubic Bezier curve.
        Dim U(7) As Double
        U(0) = 0
        U(1) = 0
        U(2) = 0
        U(3) = 0
        U(4) = 1
        U(5) = 1
        U(6) = 1
        U(7) = 1

        PlotPoints(BSpline(MouseDownPointCollection, 3, U, 0.01))
    End Sub

    ''' <summary>
    ''' Binary search for the span index i with U(i) ≤ t &lt; U(i + 1), starting between p and n +
    ''' 1; the loop runs while that test fails. t equal to U(n + 1) is answered first because no
    ''' half-open span contains it. low, high and mid are Doubles, so VB rounds them to Integer
    ''' wherever they index U.
    ''' </summary>
    Private Function FindSpan(n As Integer, p As Integer, t As Double, U() As Double) As Integer
        If (U(n + 1) = t) Then
            Return n
        End If
        Dim low As Double = p
        Dim high As Double = n + 1
        Dim mid As Double = (low + high) / 2
        While ((t < U(mid)) Or (t >= U(mid + 1)))
            If (t < U(mid)) Then
                high = mid
            Else
                low = mid
            End If
            mid = (low + high) / 2
        End While
        Return mid
    End Function

    ''' <summary>
    ''' Cox–de Boor evaluation of the p + 1 basis functions that are non-zero on span i, raising the
    ''' degree one pass of j at a time, as in AllBernstein. leftValues(j) and rightValues(j) hold
    ''' t's distance from the knots j places to the left and right. For the knot vector above and i
    ''' = 3, the results equal the cubic Bernstein values.
    ''' </summary>
    Private Function BasisFuns(i As Integer, t As Double, p As Integer, U() As Double) As Double()
        Dim leftValues(p) As Double
        Dim rightValues(p) As Double

        Dim N(p) As Double
        N(0) = 1

        For j As Integer = 1 To p
            leftValues(j) = t - U(i + 1 - j)
            rightValues(j) = U(i + j) - t
            Dim saved As Double = 0
            For r As Integer = 0 To j - 1
                ' Divides N(r) by the width of the knot interval it covers; for span 3 of the
                ' vector above, every such width is 1.
                Dim temp As Double = N(r) / (rightValues(r + 1) + leftValues(j - r))
                N(r) = saved + rightValues(r + 1) * temp
                saved = leftValues(j - r) * temp
            Next r
            N(j) = saved
        Next j
        Return N
    End Function

    ''' <summary>
    ''' Weighted sum of the p + 1 control points PP(i − p) through PP(i) that influence span i.
    ''' </summary>
    Private Function BSplineAtPointT(n As Integer, p As Integer, U() As Double, PP As PointCollection, t As Double) As Point
        Dim i As Integer = FindSpan(n, p, t, U)
        Dim basis() As Double = BasisFuns(i, t, p, U)

        Dim tempX As Double = 0
        Dim tempY As Double = 0
        For j As Integer = 0 To p
            tempX = tempX + basis(j) * PP(i - p + j).X
            tempY = tempY + basis(j) * PP(i - p + j).Y
        Next
        Return New Point(tempX, tempY)
    End Function

    ''' <summary>
    ''' Samples at t = 0, StepSize and so on up to 1. Unlike the Bezier functions, it appends no end
    ''' point.
    ''' </summary>
    Private Function BSpline(p As PointCollection, Degree As Integer, KnotVector() As Double, StepSize As Double) As PointCollection
        Dim TempPointCollection As PointCollection = New PointCollection
        For t As Double = 0 To 1 Step StepSize
            TempPointCollection.Add(BSplineAtPointT(p.Count, Degree, KnotVector, p, t))
        Next t
        Return TempPointCollection
    End Function


#End Region

#Region "Lagrangian Interpolation"

    ''' <summary>
    ''' Lagrange basis for n equally spaced nodes i/(n − 1) on 0..1: 1 at node k and 0 at the other
    ''' nodes. Example n = 3, k = 0: the nodes are 0, 0.5 and 1, and the value is (t − 0.5)(t −
    ''' 1)/0.5, which is 1 at t = 0 and 0 at 0.5 and 1. n must be at least 2.
    ''' </summary>
    Private Function LagrangeBasisFunction(n As Integer, k As Integer, t As Double) As Double
        Dim product As Double = 1
        Dim u As Double = k / (n - 1)

        For i As Integer = 0 To n - 1
            If (i <> k) Then
                Dim temp As Double = i / (n - 1)
                product = product * (t - temp) / (u - temp)
            End If
        Next i

        Return product
    End Function

    Private Function GetLagrangianAtPointT(p As PointCollection, t As Double) As Point
        Dim n As Integer = p.Count

        Dim tempX As Double = 0
        Dim tempY As Double = 0
        ' The curve passes through point j at t = j/(n − 1); between nodes it can swing far
        ' outside the points when n is large.
        For j As Integer = 0 To n - 1
            tempX = tempX + LagrangeBasisFunction(n, j, t) * p(j).X
            tempY = tempY + LagrangeBasisFunction(n, j, t) * p(j).Y
        Next
        Return New Point(tempX, tempY)
    End Function

    Private Function LargrangianInterpolation(p As PointCollection, Optional StepSize As Double = 0.01) As PointCollection
        Dim TempPointCollection As PointCollection = New PointCollection
        For t As Double = 0 To 1 Step StepSize
            TempPointCollection.Add(GetLagrangianAtPointT(p, t))
        Next t
        ' Appends the last point, the curve's value at t = 1, in case the stepped loop stops short
        ' of it.
        TempPointCollection.Add(p(p.Count - 1))
        Return TempPointCollection
    End Function



#End Region

#Region "Convex Hull"

    ''' <summary>
    ''' Drops duplicates, sorts the points by X then Y, and cuts two chains from the sorted list and
    ''' its reverse. Each chain loses every middle point that WhichSide reports as −1 or collinear.
    ''' The chains are then joined and the first point is repeated to close the outline. Needs at
    ''' least one point.
    ''' </summary>
    Public Function ConvexHull2D(points As PointCollection) As PointCollection
        Dim ch As PointCollection
        Dim UpperHull As PointCollection = New PointCollection
        Dim LowerHull As PointCollection

        Dim samplepoints As PointCollection = New PointCollection

        For Each pps As Point In points
            If Not samplepoints.Contains(pps) Then
                samplepoints.Add(pps)
            End If
        Next

        Dim TempHull As PointCollection = New PointCollection

        ch = SortPoints(samplepoints, True)
        ' LowerHull is the sorted collection itself, not a copy, so its removals also change ch;
        ' UpperHull is filled from ch before any removal happens.
        LowerHull = ch
        For po As Integer = ch.Count - 1 To 0 Step -1
            UpperHull.Add(ch(po))
        Next

        Dim valueChecked As Boolean = False
        Dim ii As Integer = 0
        ' After each removal the scan restarts at the beginning, so earlier triples are rechecked
        ' with their new neighbour. The loop ends once a full pass removes nothing.
        While ii < LowerHull.Count - 2
            ' Tests the middle point against the line from its left neighbour to its right
            ' neighbour.
            Dim side As Integer = WhichSide(LowerHull(ii + 1), LowerHull(ii), LowerHull(ii + 2))
            If side = -1 Or side = 0 Then
                LowerHull.RemoveAt(ii + 1)
                ii = 0
                valueChecked = True
            End If

            If valueChecked = False Then
                ii = ii + 1
            End If
            valueChecked = False
        End While


        Dim i As Integer = 0
        While i < UpperHull.Count - 2
            Dim side As Integer = WhichSide(UpperHull(i + 1), UpperHull(i), UpperHull(i + 2))
            If side = -1 Or side = 0 Then
                UpperHull.RemoveAt(i + 1)
                i = 0
                valueChecked = True
            End If

            If valueChecked = False Then
                i = i + 1
            End If
            valueChecked = False
        End While

        For Each p As Point In LowerHull
            TempHull.Add(p)
        Next

        ' Skipping points already present drops the shared end points of the two chains, so each
        ' hull vertex appears once before the closing point.
        For Each p As Point In UpperHull
            If Not TempHull.Contains(p) Then
                TempHull.Add(p)
            End If
        Next

        TempHull.Add(TempHull.Item(0))

        Return TempHull

    End Function

    ''' <summary>
    ''' Sign of the 2D cross product (End − Start) × (P − Start), mapped to −1 when positive, 0 when
    ''' collinear and 1 when negative. Example: Start (0,0), End (10,0), P (5,5) give 10·5 − 0·5 =
    ''' 50, so −1; with Y growing downward on screen, P lies below the line.
    ''' </summary>
    Private Function WhichSide(PointToBeEvaluated As Point, StartPointOnLine As Point, EndPointOnLine As Point) As Integer
        Dim firstTerm As Double = (EndPointOnLine.X - StartPointOnLine.X) * (PointToBeEvaluated.Y - StartPointOnLine.Y)
        Dim secondTerm As Double = (EndPointOnLine.Y - StartPointOnLine.Y) * (PointToBeEvaluated.X - StartPointOnLine.X)
        Dim crossProduct As Double

        crossProduct = firstTerm - secondTerm

        If crossProduct > 0 Then Return -1
        If crossProduct = 0 Then Return 0
        Return 1

    End Function

    ''' <summary>
    ''' Copies the points into an array, sorts it with PointSort on the chosen primary axis, and
    ''' returns a new collection; the input keeps its order.
    ''' </summary>
    Public Function SortPoints(samplepoints As PointCollection, SortByXdirection As Boolean) As PointCollection
        Dim pointss(samplepoints.Count - 1) As Point
        samplepoints.CopyTo(pointss, 0)
        If SortByXdirection = True Then
            Array.Sort(pointss, New PointSort(PointSort.Mode.X))
        Else
            Array.Sort(pointss, New PointSort(PointSort.Mode.Y))
        End If

        Dim sortedcollection As PointCollection = New PointCollection

        For Each entry As Point In pointss
            sortedcollection.Add(entry) 'Write the sorted array
        Next
        Return sortedcollection

    End Function

#End Region

#Region "PointSort"
    ''' <summary>
    ''' Non-generic comparer: each argument arrives boxed and is unboxed to Point. Mode X orders by
    ''' X with Y as the tie-breaker, Mode Y the other way round, and equal points compare as 0.
    ''' </summary>
    Private Class PointSort
        Implements IComparer

        Enum Mode : X : Y : End Enum
        ''' <summary>
        ''' Defaults to X, but the constructor always overwrites it.
        ''' </summary>
        Private currentMode As Mode = Mode.X
        Sub New(sortMode As Mode)
            currentMode = sortMode
        End Sub

        Public Function Compare(first As Object, second As Object) As Integer Implements IComparer.Compare
            Dim p0 As Point = CType(first, Point)
            Dim p1 As Point = CType(second, Point)
            If currentMode = Mode.X Then
                If p0.X > p1.X Then Return 1
                If p0.X < p1.X Then Return -1
                If p0.Y > p1.Y Then Return 1
                If p0.Y < p1.Y Then Return -1
                Return 0
            Else
                If p0.Y > p1.Y Then Return 1
                If p0.Y < p1.Y Then Return -1
                If p0.X > p1.X Then Return 1
                If p0.X < p1.X Then Return -1
                Return 0
            End If
        End Function


    End Class

#End Region

End Class
