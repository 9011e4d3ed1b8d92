Imports System.Drawing
Imports System.Globalization
Imports TORLATIX.Core
Imports TORLATIX.ScanEx.Base.VB
Imports Xunit

''' <summary>
''' Checks how clsAnalyserSettings writes itself as text and reads it back. Its settings text is a
''' line of 15 fields separated by semicolons.
''' </summary>
Public Class AnalyserSettingsTests

    <Fact>
    Public Sub DefaultsWriteAsTextAndReadBack()
        Dim text As String = New clsAnalyserSettings().ToString()
        ' The pen pairs match the Pen2String format checked in GlobalTests: width, ARGB integer,
        ' then dash style.
        Assert.Equal("True;True;;;2;-256;Solid;2;-65536;Solid;;;Rectangle;Measure3D;50", text)
        Assert.Equal(text, New clsAnalyserSettings(text).ToString())
    End Sub

    <Fact>
    Public Sub WrongFieldCountTakesLoadDefaults()
        ' With only 2 of the 15 fields, none of the text is taken. The result is a second set of
        ' defaults, with other pen colours and DashDot, not the constructor's defaults.
        Assert.Equal("True;True;;;2;-16744448;DashDot;2;-256;DashDot;;;Rectangle;Measure3D;50",
                     New clsAnalyserSettings("False;False").ToString())
    End Sub

    <Fact>
    Public Sub BadValueIsReportedAndLaterFieldsKeepTheirValues()
        Dim settings As New clsAnalyserSettings()
        ' Field 5 ("wide") is not a number, so an error is reported through clsMB.ErrMsg.
        Assert.NotEqual("", GlobalTests.ErrorsOf(Sub() settings.Load("False;False;a;b;wide;-16777216;Dot;3;-16777216;Dot;c;d;Point;Point;10")))
        ' The first four fields ("False;False;a;b") were already taken before the bad field. Field
        ' 5 onwards keeps the constructor defaults, so reading stops at the first bad field.
        Assert.Equal("False;False;a;b;2;-256;Solid;2;-65536;Solid;;;Rectangle;Measure3D;50", settings.ToString())
    End Sub

End Class

Public Class PrintCellTests

    <Fact>
    Public Sub LabelAndValueAreCentredWithSeparatorOnRightEdge()
        ' The bitmap is one pixel wider than the cell rectangle, so that column 100, the cell's
        ' right edge, can be sampled.
        Using bmp As New Bitmap(101, 60), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            Dim font As New Font(FontFamily.GenericSansSerif, 8)
            Dim cell As New clsPrintCell("Label", "Value", font, font, New Rectangle(0, 0, 100, 60), 1, 2, True)
            cell.Draw(g)
            For y As Integer = 0 To 59
                ' With the final True, the separator is drawn down the full height of column 100.
                Assert.True(bmp.GetPixel(100, y).GetBrightness() < 0.5)
            Next
            ' ink of the label lies in the top third, the value in the rest, both centred across
            For Each band As Integer() In {New Integer() {0, 19}, New Integer() {20, 59}}
                Dim sumX As Integer = 0
                Dim count As Integer = 0
                For y As Integer = band(0) To band(1)
                    For x As Integer = 0 To 99
                        If bmp.GetPixel(x, y).GetBrightness() < 0.5 Then
                            sumX += x
                            count += 1
                        End If
                    Next
                Next
                Assert.True(count > 0)
                ' A mean ink column between 40 and 60 means the text sits around the middle of the
                ' 100-pixel-wide cell.
                Assert.InRange(sumX / count, 40, 60)
            Next
        End Using
    End Sub

End Class

Public Class SectLabelComparerTests

    <Fact>
    Public Sub SortsLabelsByPipePosition()
        ' The numbers 30, 10 and 20 are given in a different order from the labels a, b and c.
        ' After sorting, the labels come out in order of that first argument.
        Dim labels As New ArrayList From {New cSectLabel(30, 0, "c", Pens.Black), New cSectLabel(10, 0, "a", Pens.Black), New cSectLabel(20, 0, "b", Pens.Black)}
        labels.Sort(New clsSectLabelComparer())
        Assert.Equal({"a", "b", "c"}, labels.Cast(Of cSectLabel)().Select(Function(l) l.sLabel).ToArray())
    End Sub

    <Fact>
    Public Sub OtherTypeIsReportedThenFailsTheCast()
        Dim comparer As New clsSectLabelComparer()
        ' Comparing a String with a label first reports the wrong type through ErrMsg, then still
        ' throws InvalidCastException.
        Assert.NotEqual("", GlobalTests.ErrorsOf(Sub() Assert.Throws(Of InvalidCastException)(Function() comparer.Compare("x", New cSectLabel(1, 0, "a", Pens.Black)))))
    End Sub

End Class

Public Class SSPosTests

    ''' <summary>
    ''' Sets the shared scale before each test, because xUnit builds a new instance for every test.
    ''' The invariant culture makes the decimal separator ".", which the string asserts below rely
    ''' on.
    ''' </summary>
    Public Sub New()
        sSSPos.startH = 3
        sSSPos.maxUnfoldMM = 1200
        sSSPos.maxRadiusMM = 150
        CultureInfo.CurrentCulture = CultureInfo.InvariantCulture
    End Sub

    <Fact>
    Public Sub PositionFromMetresAndHourOrFromUnfold()
        Dim pos As New sSSPos(12.0F, 6.0F)
        Assert.Equal(12000, pos.DistMM)
        ' With startH 3 and maxUnfoldMM 1200, the values fit (6 − 3) / 12 × 1200 = 300. The same
        ' rule gives 1200 → 15 h and 9 h → 600 below.
        Assert.Equal(300, pos.UnfoldMM)
        Assert.Equal(150, pos.RadiusMM)
        ' The angle values fit (15 − hour) × 30, so 6 h gives 270° and 15 h gives 0°.
        Assert.Equal(270.0F, pos.AngleDEG)
        Assert.Equal(270.0F, pos.GetDegrees())
        Assert.Equal(6.0F, New sSSPos(12000, 300).ClockH)
        pos.SetPos(5000, 1200, 80)
        Assert.Equal(15.0F, pos.ClockH)
        Assert.Equal(0.0F, pos.GetDegrees())
        pos.SetPos(5000, 9.0F, 80)
        Assert.Equal(600, pos.UnfoldMM)
        ' ClampDist pulls the distance into the given range from either side: 5000 rises to 6000,
        ' and 6000 falls to 2000.
        pos.ClampDist(6000, 8000)
        Assert.Equal(6000, pos.DistMM)
        pos.ClampDist(1000, 2000)
        Assert.Equal(2000, pos.DistMM)
    End Sub

    <Fact>
    Public Sub ClockHourWrapsOnceAndRadiusFallsBack()
        Dim pos As New sSSPos(1.0F, 0.0F)
        ' A non-positive hour gets 12 added exactly once: 0 → 12, −3 → 9, −15 → −3. 15 is left as
        ' it is.
        Assert.Equal(12.0F, pos.ClockH)
        pos.ClockH = -3
        Assert.Equal(9.0F, pos.ClockH)
        pos.ClockH = -15
        Assert.Equal(-3.0F, pos.ClockH)
        pos.ClockH = 15
        Assert.Equal(15.0F, pos.ClockH)
        pos.RadiusMM = 0
        ' A radius of 0 becomes 1, while a negative radius falls back to maxRadiusMM.
        Assert.Equal(1, pos.RadiusMM)
        pos.RadiusMM = -5
        Assert.Equal(150, pos.RadiusMM)
    End Sub

    <Fact>
    Public Sub PositionInThreeDimensions()
        Dim pos As New sSSPos(12.0F, 6.0F)
        Dim v As clsVec3 = pos.Vec3D
        Assert.Equal(0.0F, v.x, 3)
        ' At 6 h the point lies at the bottom of the 150 mm radius, and z carries the distance in
        ' millimetres.
        Assert.Equal(-150.0F, v.y, 3)
        Assert.Equal(12000.0F, v.z)
        pos.Vec3D = New clsVec3 With {.x = 0, .y = 150, .z = 13000}
        Assert.Equal(12.0F, pos.ClockH, 3)
        Assert.Equal(13000, pos.DistMM)
        pos.Vec3D = v
        Assert.Equal(6.0F, pos.ClockH, 3)
        Dim top As New sSSPos(12.0F, 12.0F)
        ' 6 h and 12 h at the same distance are opposite ends of the diameter: 150 + 150 = 300.
        ' The delta is this position minus the other: −150 − 150 = −300.
        Assert.Equal(300.0F, pos.Length3DToPos(top), 2)
        Dim d As clsVec3 = pos.Delta3DToPos(top)
        Assert.Equal(-300.0F, d.y, 2)
        Assert.Equal(0.0F, d.z)
    End Sub

    <Fact>
    Public Sub PositionInUnrolledPlane()
        Dim pos As New sSSPos(12000, 300)
        Dim other As New sSSPos(13000, 0)
        ' The unrolled delta is (12000 − 13000, 300 − 0), which gives a length of √(1000² + 300²)
        ' ≈ 1044.03.
        Assert.Equal(1044.03F, pos.Length2DToPos(other), 2)
        Dim d As clsVec2 = pos.Delta2DToPos(other)
        Assert.Equal(-1000.0F, d.x)
        Assert.Equal(300.0F, d.y)
    End Sub

    <Fact>
    Public Sub PositionAsText()
        Dim pos As New sSSPos(12.0F, 6.0F)
        Assert.Equal("12.000 m, 6 h", pos.GetString(True, 0))
        ' In feet, 12000 / 304.8 ≈ 39.37.
        Assert.Equal("39.37', 6 h", pos.GetString(False, 0))
        ' The second argument is a distance in millimetres that the position is subtracted from:
        ' 50000 − 12000 = 38000 mm, shown as 38.00 m.
        Assert.Equal("38.00 m", pos.GetDistString(True, 50000))
        Assert.Equal("12.00;6", pos.ToWinCanString)
        Assert.Equal("DistMM:12000, ClockH:6.0, RadiusMM:150", pos.toString())
    End Sub

End Class
