Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Globalization
Imports System.IO
Imports TORLATIX.ScanEx.Base.VB
Imports Xunit

' sSSPos keeps its scale in shared fields and the error tests swap Console.Error: no test runs beside another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests the module-level helpers. Errors are checked through what clsMB.ErrMsg writes to
''' Console.Error.
''' </summary>
Public Class GlobalTests

    ''' <summary>
    ''' Runs the action and returns what it reported through clsMB.ErrMsg.
    ''' </summary>
    Friend Shared Function ErrorsOf(ByVal action As Action) As String
        Dim saved As TextWriter = Console.Error
        Dim writer As New StringWriter()
        ' clsMB.ErrMsg writes to Console.Error, so swapping the writer catches everything the
        ' action reports.
        Console.SetError(writer)
        Try
            action()
        Finally
            ' Restores the stream in Finally, so that a throwing action, as in the cast test, does
            ' not leave later tests writing into this writer.
            Console.SetError(saved)
        End Try
        Return writer.ToString()
    End Function

    <Fact>
    Public Sub ClockHourAndAngleConvertBothWays()
        ' The expected values fit (15 − hour) × 30°. Going back, −90° gives 18 h, which is reduced
        ' by 12 to 6 h.
        Assert.Equal(270.0, ClockH2AngleDEG(6))
        Assert.Equal(0.0, ClockH2AngleDEG(15))
        Assert.Equal(Math.PI / 2, ClockH2AngleRAD(12), 9)
        Assert.Equal(6.0, AngleDEG2ClockH(-90))
        Assert.Equal(9.0, AngleRAD2ClockH(Math.PI), 9)
    End Sub

    <Fact>
    Public Sub DashStyleIgnoresCaseAndSpacesAndFallsBackToSolid()
        Assert.Equal(DashStyle.DashDot, String2DashStyle("Dash Dot"))
        Assert.Equal(DashStyle.Solid, String2DashStyle("Custom"))
    End Sub

    <Fact>
    Public Sub GraphicToolNamesReadBackAndZoomGlassBecomesPointer()
        Assert.Equal(enmGraphicTool.Measure3D, String2GraphicTool("MEASURE3D"))
        ' ZoomGlass has no text name of its own. Its "Unknown" reads back as Pointer, so this tool
        ' does not survive the round trip.
        Assert.Equal("Unknown", GraphicTool2String(enmGraphicTool.ZoomGlass))
        Assert.Equal(enmGraphicTool.Pointer, String2GraphicTool(GraphicTool2String(enmGraphicTool.ZoomGlass)))
    End Sub

    <Fact>
    Public Sub HexColourReadsPairsAndMissingPairsAsZero()
        Assert.Equal(Color.FromArgb(255, 128, 0).ToArgb(), Hex2Color("#FF8000").ToArgb())
        ' "#FF" holds only the red pair, and the missing green and blue pairs count as 0.
        Assert.Equal(Color.Red.ToArgb(), Hex2Color("#FF").ToArgb())
    End Sub

    <Fact>
    Public Sub MonthNamesInEnglishAndGermanAndUnknownReported()
        ' The German abbreviation and the lower-case English name are both accepted.
        Assert.Equal(10, Month2Int("Okt"))
        Assert.Equal(12, Month2Int("december"))
        Dim result As Integer = -1
        Assert.Contains("month", ErrorsOf(Sub() result = Month2Int("Xyz")))
        ' result starts at −1, so the assert shows that an unknown month returns 0 and does not
        ' leave the value unset.
        Assert.Equal(0, result)
    End Sub

    <Fact>
    Public Sub DateTimeFromPartsInEachOrder()
        Dim t() As String = {"10", "20", "30"}
        Assert.Equal(New DateTime(2023, 3, 5, 10, 20, 30), StringsToDateTime({"2023", "Mar", "05"}, t))
        ' None of the parts is a 4-digit year, so the order is taken as day, month, two-digit
        ' year. This gives 3 April 2023.
        Assert.Equal(New DateTime(2023, 4, 3, 10, 20, 30), StringsToDateTime({"03", "04", "23"}, t))
        Assert.Equal(New DateTime(2020, 12, 25, 10, 20, 30), StringsToDateTime({"12", "25", "2020"}, t))
        Assert.Equal(New DateTime(2023, 12, 25, 10, 20, 30), StringsToDateTime({"2023", "25", "12"}, t))
        Assert.Equal(New DateTime(2023, 3, 5, 10, 20, 30), StringsToDateTime({"05", "Mar", "23"}, t))
        Assert.Equal(New DateTime(2023, 3, 5, 10, 20, 30), StringsToDateTime({"Mar", "05", "23"}, t))
    End Sub

    <Fact>
    Public Sub DateTimeWithMissingOrBadPartIsReportedAsMinValue()
        ' Starting from Now means that MinValue can only come from the failed call.
        Dim result As DateTime = Now
        Assert.Contains("date and time", ErrorsOf(Sub() result = StringsToDateTime({"2023", "03"}, {"10", "20", "30"})))
        Assert.Equal(DateTime.MinValue, result)
        result = Now
        ' All three parts are present here, but 30 February is not a valid date, so this case also
        ' gives MinValue.
        Assert.Contains("date and time", ErrorsOf(Sub() result = StringsToDateTime({"2023", "02", "30"}, {"10", "20", "30"})))
        Assert.Equal(DateTime.MinValue, result)
    End Sub

    <Fact>
    Public Sub PenWritesAsTextAndReadsBack()
        Dim blue As New Pen(Color.Blue, 3) With {.DashStyle = DashStyle.DashDotDot}
        ' The text is width; ARGB as a signed integer; dash style name.
        Assert.Equal("3;-16776961;DashDotDot", Pen2String(blue))
        Dim pen As New Pen(Color.Black, 1)
        String2Pen(pen, "3;-16776961;DashDotDot")
        Assert.Equal(3.0F, pen.Width)
        Assert.Equal(Color.Blue.ToArgb(), pen.Color.ToArgb())
        Assert.Equal(DashStyle.DashDotDot, pen.DashStyle)
    End Sub

    <Fact>
    Public Sub ExtentsOnlyWiden()
        Dim min As New Point(10, 10)
        Dim max As New Point(20, 20)
        SetMinMaxPoint(New Point(15, 5), min, max)
        Assert.Equal(New Point(10, 5), min)
        Assert.Equal(New Point(20, 20), max)
        ' The rectangle's right edge is 10 + 15 = 25, so only max.X grows. Its bottom, 15, lies
        ' inside the current range.
        SetMinMaxPoint(New Rectangle(10, 10, 15, 5), min, max)
        Assert.Equal(New Point(10, 5), min)
        Assert.Equal(New Point(25, 20), max)
        ' Set again here because GlobalTests does not run the SSPosTests constructor. With Integer
        ' arguments the position counts as distance 30, unfold 2.
        sSSPos.maxUnfoldMM = 1200
        SetMinMaxPoint(New sSSPos(30, 2, 150), min, max)
        Assert.Equal(New Point(10, 2), min)
        Assert.Equal(New Point(30, 20), max)
    End Sub

    <Fact>
    Public Sub DistanceOfPointsAndOfCoordinates()
        Assert.Equal(5.0F, Distance(New PointF(0, 0), New PointF(3, 4)))
        ' The expected 5 fits the argument order x1, x2, y1, y2. Read as the points (0,3) and
        ' (0,4), the distance would be 1.
        Assert.Equal(5.0F, Distance(0, 3, 0, 4))
    End Sub

    <Fact>
    Public Sub FileCopyOverwritesReadOnlyTargetAndReportsMissingSource()
        Dim dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(dir)
        Dim source As String = Path.Combine(dir, "a.txt")
        Dim target As String = Path.Combine(dir, "b.txt")
        File.WriteAllText(source, "new")
        File.WriteAllText(target, "old")
        File.SetAttributes(target, FileAttributes.ReadOnly)
        modGlobal.FileCopy(source, target, True)
        Assert.Equal("new", File.ReadAllText(target))
        Assert.Contains("doesn't exist", ErrorsOf(Sub() modGlobal.FileCopy(Path.Combine(dir, "none.txt"), target, True)))
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub FileDeleteRemovesReadOnlyFileAndIgnoresMissingOne()
        Dim file As String = Path.GetTempFileName()
        IO.File.SetAttributes(file, FileAttributes.ReadOnly)
        FileDelete(file)
        Assert.False(IO.File.Exists(file))
        ' Deleting a file that is already gone reports nothing.
        Assert.Equal("", ErrorsOf(Sub() FileDelete(file)))
    End Sub

End Class
