' Holds several independent types for drawing and positioning detected objects. Analyser settings
' are stored as a semicolon-separated string that Load parses and ToString rebuilds. A print cell
' splits its rectangle into rows for centred label and value text. A comparer orders section
' labels by pipe position, and a preference class gathers pens, fonts and sizes. The position
' structure converts between distance, clock hour, unfold offset and 3D vectors through its shared
' startH, maxUnfoldMM and maxRadiusMM, which must be set before any position is built.
Imports System.Windows.Forms

''' <summary>
''' Settings for detected joints and laterals. Load reads them from a 15-field string and ToString
''' writes them back, with each pen taking three fields (width, ARGB colour, dash style). A round
''' trip works only if Pen2String and GraphicTool2String emit fields in the order Load reads them.
''' </summary>
Public Class clsAnalyserSettings

#Region "Variables"

    ''' <summary>
    ''' Insert detected joints into DB
    ''' </summary>
    ''' <remarks></remarks>
    Public bInsertJoints As Boolean

    ''' <summary>
    ''' Insert detected laterals into DB
    ''' </summary>
    ''' <remarks></remarks>
    Public bInsertLaterals As Boolean

    ''' <summary>
    ''' format String for printing detected joint lengths
    ''' lengths have to be formatted like "0.00"
    ''' </summary>
    ''' <remarks></remarks>
    Public sLabelJoint As String

    ''' <summary>
    ''' format String for printing detected lateral lengths
    ''' lengths have to be formatted like "0.00"
    ''' </summary>
    ''' <remarks></remarks>
    Public sLabelLateral As String

    ''' <summary>
    ''' Pen for joints
    ''' </summary>
    ''' <remarks></remarks>
    Public oPenJoints As Pen = New Pen(Color.Green, 2)

    ''' <summary>
    ''' Pen for laterals
    ''' </summary>
    ''' <remarks></remarks>
    Public oPenLaterals As Pen = New Pen(Color.Yellow, 2)

    ''' <summary>
    ''' Code of detected joints in DB
    ''' </summary>
    ''' <remarks></remarks>
    Public sCodeJoint As String

    ''' <summary>
    ''' Code of detected laterals in DB
    ''' </summary>
    ''' <remarks></remarks>
    Public sCodeLateral As String

    ''' <summary>
    ''' graphic tool for joints
    ''' </summary>
    ''' <remarks></remarks>
    Public eGraphicJoint As enmGraphicTool

    ''' <summary>
    ''' graphic tool for laterals
    ''' </summary>
    ''' <remarks></remarks>
    Public eGraphicLateral As enmGraphicTool

    ''' <summary>
    ''' minimal required probabilty to assume a lateral
    ''' </summary>
    ''' <remarks></remarks>
    Public iMinLateralProbabilty As Integer

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Relies on the field initializers having created both pens, because Load only changes the
    ''' Width, Color and DashStyle of the existing Pen objects.
    ''' </summary>
    Public Sub New(ByVal sInput As String)
        Me.Load(sInput)
    End Sub

    ''' <summary>
    ''' These defaults differ from Load's fallbacks: here joints are yellow and laterals red with
    ''' the pens' initial dash style, while Load falls back to green and yellow pens with DashDot.
    ''' </summary>
    Public Sub New()
        bInsertJoints = True
        bInsertLaterals = True
        sLabelJoint = ""
        sLabelLateral = ""
        oPenJoints = New Pen(Color.Yellow, 2)
        oPenLaterals = New Pen(Color.Red, 2)
        sCodeJoint = ""
        sCodeLateral = ""
        eGraphicJoint = enmGraphicTool.Rectangle
        eGraphicLateral = enmGraphicTool.Measure3D
        iMinLateralProbabilty = 50
    End Sub

#End Region

#Region "Methods"

    Public Sub Load(ByVal sInput As String)
        Dim ar() As String
        ' An empty input splits into one empty element, so it fails the 15-field check below like
        ' any other malformed string.
        ar = sInput.Split(";")

        Try
            ' All or nothing: any count other than 15 empties the array, so every field takes its
            ' default branch. A 14-field string does not get 14 parsed values.
            If ar.Length <> 15 Then ar = New String() {}

            If ar.Length > 0 Then
                ' CBool accepts strings such as "True" or "False". Text it cannot convert throws
                ' into the Catch below, and fields already assigned by then keep their new values.
                bInsertJoints = CBool(ar(0))
            Else
                bInsertJoints = True
            End If

            If ar.Length > 1 Then
                bInsertLaterals = CBool(ar(1))
            Else
                bInsertLaterals = True
            End If

            If ar.Length > 2 Then
                sLabelJoint = ar(2)
            Else
                sLabelJoint = ""
            End If

            If ar.Length > 3 Then
                sLabelLateral = ar(3)
            Else
                sLabelLateral = ""
            End If

            If ar.Length > 4 Then
                oPenJoints.Width = TORLATIX.Core.clsNum.ToSng(ar(4))
            Else
                oPenJoints.Width = 2
            End If

            If ar.Length > 5 Then
                ' The integer is a packed ARGB value. For example, -16711936 is 0xFF00FF00, an
                ' opaque lime.
                oPenJoints.Color = Color.FromArgb(TORLATIX.Core.clsNum.ToInt(ar(5)))
            Else
                oPenJoints.Color = Color.Green
            End If

            If ar.Length > 6 Then
                oPenJoints.DashStyle = String2DashStyle(ar(6))
            Else
                oPenJoints.DashStyle = Drawing.Drawing2D.DashStyle.DashDot
            End If

            If ar.Length > 7 Then
                oPenLaterals.Width = TORLATIX.Core.clsNum.ToSng(ar(7))
            Else
                oPenLaterals.Width = 2
            End If

            If ar.Length > 8 Then
                oPenLaterals.Color = Color.FromArgb(TORLATIX.Core.clsNum.ToInt(ar(8)))
            Else
                oPenLaterals.Color = Color.Yellow
            End If

            If ar.Length > 9 Then
                oPenLaterals.DashStyle = String2DashStyle(ar(9))
            Else
                oPenLaterals.DashStyle = Drawing.Drawing2D.DashStyle.DashDot
            End If

            If ar.Length > 10 Then
                sCodeJoint = ar(10)
            Else
                sCodeJoint = ""
            End If

            If ar.Length > 11 Then
                sCodeLateral = ar(11)
            Else
                sCodeLateral = ""
            End If

            If ar.Length > 12 Then
                eGraphicJoint = String2GraphicTool(ar(12))
            Else
                eGraphicJoint = enmGraphicTool.Rectangle
            End If

            If ar.Length > 13 Then
                eGraphicLateral = String2GraphicTool(ar(13))
            Else
                eGraphicLateral = enmGraphicTool.Measure3D
            End If

            If ar.Length > 14 Then
                iMinLateralProbabilty = TORLATIX.Core.clsNum.ToInt(ar(14))
            Else
                iMinLateralProbabilty = 50
            End If

        Catch ex As Exception
            ' After a parse error the object is left partly updated: fields before the failing one
            ' hold parsed values, and the rest keep what they had.
            TORLATIX.Core.clsMB.ErrMsg(ex.ToString & vbCrLf & sInput)

        End Try
    End Sub

    ''' <summary>
    ''' Joins the fields with ";" in the same order as the indices Load reads.
    ''' </summary>
    Public Overloads Overrides Function ToString() As String

        ToString = bInsertJoints.ToString & ";" & _
            bInsertLaterals.ToString & ";" & _
            sLabelJoint & ";" & _
            sLabelLateral & ";" & _
            Pen2String(oPenJoints) & ";" & _
            Pen2String(oPenLaterals) & ";" & _
            sCodeJoint & ";" & _
            sCodeLateral & ";" & _
            GraphicTool2String(eGraphicJoint) & ";" & _
            GraphicTool2String(eGraphicLateral) & ";" & _
            iMinLateralProbabilty.ToString()

    End Function

#End Region

End Class

''' <summary>
''' One cell of a printed layout. Its rectangle is split into labelLines + valueLines rows of equal
''' height, with the label drawn in the top rows and the value below. Each text is centred
''' horizontally and vertically within its own band.
''' </summary>
Public Class clsPrintCell
    Public label As String
    Public value As String
    Public fontLabel As Font
    Public fontValue As Font
    Public rect As Rectangle
    Public labelLines As Integer
    Public valueLines As Integer
    Public hasSeparator As Boolean

    Public Sub New(ByVal aLabel As String, _
                   ByVal aValue As String, _
                   ByRef aFontLabel As Font, _
                   ByRef aFontValue As Font, _
                   ByVal aRect As Rectangle, _
                   ByVal aLabelLines As Integer, _
                   ByVal aValueLines As Integer, _
                   ByVal aHasSep As Boolean)

        label = aLabel
        value = aValue
        fontLabel = aFontLabel
        fontValue = aFontValue
        rect = aRect
        labelLines = aLabelLines
        valueLines = aValueLines
        hasSeparator = aHasSep
    End Sub

    ''' <summary>
    ''' Text is drawn only when the label or value is non-empty. The right-hand separator is drawn
    ''' whenever hasSeparator is set, even for an empty cell.
    ''' </summary>
    Public Sub Draw(ByRef g As System.Drawing.Graphics)
        If label <> "" Or value <> "" Then
            ' Draw Label
            Dim lineheight As Single = rect.Height / (labelLines + valueLines)
            Dim sf As New StringFormat
            sf.Alignment = StringAlignment.Center

            Dim pen As New Pen(Color.Red, 0)
            pen.DashStyle = Drawing2D.DashStyle.Dash

            If label <> "" And labelLines > 0 Then
                Dim heightPerLine As Single = fontLabel.GetHeight()
                Dim paintHeight As Single = labelLines * heightPerLine
                ' This centres the painted lines within the label band. For example, with Height
                ' 60, 1 label line and 2 value lines, lineheight is 20, and with a font height of
                ' 14 the result is (20-14)/2-0.5 = 2.5, which converts to the Int32 value 2 by
                ' banker's rounding.
                Dim yStartLabel As Int32 = ((labelLines * lineheight - paintHeight) / 2.0F) - 0.5
                ' The extra 2 units give the layout rectangle some slack below the painted text
                ' height, since DrawString clips to it.
                Dim rectF As New RectangleF(rect.X, rect.Y + yStartLabel, rect.Width, paintHeight + 2)

                g.DrawString(label, fontLabel, Brushes.Black, rectF, sf)
            End If

            ' Draw Value
            If value <> "" And valueLines > 0 Then
                Dim heightPerLine As Single = fontValue.GetHeight()
                Dim paintHeight As Single = valueLines * heightPerLine
                ' The value band starts below all label rows. With the example above, 2 value
                ' lines of height 14 give Floor((40-28)/2) = 6, so drawing starts at rect.Y + 20 +
                ' 6.
                Dim yStartValue As Int32 = Math.Floor((valueLines * lineheight - paintHeight) / 2.0F)
                Dim rectF As New RectangleF(rect.X, rect.Y + (labelLines * lineheight) + yStartValue, rect.Width, paintHeight + 2)

                g.DrawString(value, fontValue, Brushes.Black, rectF, sf)
            End If
            pen.Dispose()
            sf.Dispose()
        End If

        ' Draw Separator
        If hasSeparator Then
            ' Draws a vertical line on the right edge of the rectangle, from top to bottom.
            g.DrawLine(Pens.Black, rect.X + rect.Width, rect.Y, rect.X + rect.Width, rect.Y + rect.Height)
        End If
    End Sub
End Class

''' <summary>
''' Sorts cSectLabel objects by ascending yPipe, for use with untyped collections such as
''' ArrayList.Sort.
''' </summary>
Public Class clsSectLabelComparer
    Implements System.Collections.IComparer

    Function Compare(ByVal label1 As Object, ByVal label2 As Object) As Integer Implements System.Collections.IComparer.Compare
        ' Or evaluates both type tests. Execution continues after the message, so the casts below
        ' still run on whatever was passed.
        If Not TypeOf label1 Is cSectLabel Or _
            Not TypeOf label2 Is cSectLabel Then
            TORLATIX.Core.clsMB.ErrMsg("cGraphicComparer.Compare: object x or y is not of type clsGraphics")

        End If

        Dim l1 As cSectLabel = CType(label1, cSectLabel)
        Dim l2 As cSectLabel = CType(label2, cSectLabel)

        Return l1.yPipe.CompareTo(l2.yPipe)
    End Function
End Class


''' <summary>
''' A plain bag of drawing and window preferences. Fields without an initializer stay Nothing, 0,
''' False or an empty structure until they are assigned.
''' </summary>
Public Class clsPrefs
    Public oPenCenterLine As Pen
    Public oPenTicks As Pen
    Public oPenIncl As Pen
    Public oPenInclLines As Pen
    Public oPenInclLineZero As Pen
    Public oPenDepth As Pen
    Public oPenMeasure2D As Pen
    Public oPenMeasure3D As Pen
    Public oFontRuler As Font
    Public oFontInclLbl As Font
    Public oFontSmall As Font
    Public oFontSmallBold As Font
    Public iInclH As Integer
    Public iDepthH As Integer
    Public iMaxSSWidth As Integer
    Public iMaxSSHeight As Integer
    Public iMouseWheelDir As Integer = 1
    Public bWCCreatesGraphics As Boolean
    Public iWCGraphicsW As Integer
    Public iWCGraphicsH As Integer
    Public bWCTakesOverRate As Boolean
    Public bWCTakesOverRateColor As Boolean
    Public iJPEGQualitySS As Integer
    Public iJPEGQualityFV As Integer
    Public iInclFilterWidth As Integer
    Public bSetBrightnessTogether As Boolean
    Public iDistOffset3D As Integer
    Public oPropDlgPoint As Point
    Public oPrintDlgRect As Rectangle
    Public iFOV3D As Integer
    Public iTNH As Integer = 100
    Public iCopiedImageHeightFV As Integer = 500
    Public iCopiedImageHeightSS As Integer = 500
    Public iAutoPic1Wnd As Integer = 0
    Public iAutoPic2Wnd As Integer = 0
    Public bShowObservationPropertyDialog As Boolean = True
    Public bStartMHCenter As Boolean = False
    Public bDoBilinearInterpol As Boolean = False
    Public bShowPano3D As Boolean = True
End Class

''' <summary>
''' yPipe is the sort key used by clsSectLabelComparer and is kept separate from yLabel. penLine
''' holds a reference to the caller's Pen object.
''' </summary>
Public Class cSectLabel
    Public yPipe As Integer
    Public yLabel As Integer
    Public sLabel As String
    Public penLine As Pen

    Public Sub New(ByVal yP As Integer, ByVal yL As Integer, ByVal label As String, ByVal linePen As Pen)
        Me.yPipe = yP
        Me.yLabel = yL
        Me.sLabel = label
        penLine = linePen
    End Sub
End Class

''' <summary>
''' Position on a pipe wall. The ClockH and UnfoldMM setters keep _clockH and _unfoldMM in step
''' using the shared startH and maxUnfoldMM. Those shared values apply to every instance, so
''' changing them affects all later conversions.
''' </summary>
Public Structure sSSPos
    Private _distMM As Int32
    Private _clockH As Single
    Private _unfoldMM As Int32
    Private _radiusMM As Int32

    Public Shared startH As Single
    Public Shared maxUnfoldMM As Int32
    Public Shared maxRadiusMM As Int32

    ''' <summary>
    ''' Metres are scaled to whole millimetres. Pass a Single clock hour such as 3.0F to pick this
    ''' overload, because two Integer arguments select the unfold overload below.
    ''' </summary>
    Public Sub New(ByVal fDistanceM As Single, ByVal fClockHour As Single, Optional ByVal iRadiusMM As Int32 = -1)
        _distMM = fDistanceM * 1000
        ClockH = fClockHour
        RadiusMM = iRadiusMM
    End Sub

    Public Sub New(ByVal iDistanceMM As Int32, ByVal iUnfoldMM As Int32, Optional ByVal iRadiusMM As Int32 = -1)
        _distMM = iDistanceMM
        UnfoldMM = iUnfoldMM
        RadiusMM = iRadiusMM
    End Sub

    Public Property DistMM() As Int32
        Get
            DistMM = _distMM
        End Get
        Set(ByVal Value As Int32)
            _distMM = Value
        End Set
    End Property

    Public Property ClockH() As Single
        Get
            ClockH = _clockH
        End Get
        Set(ByVal fClockH As Single)
            _clockH = fClockH
            ' Values at or below 0 are raised by 12 once, so -2 becomes 10 and 0 becomes 12.
            ' Values above 12 are kept, and readers such as GetDegrees subtract 12 themselves.
            If _clockH <= 0 Then
                _clockH += 12
            End If
            ' For example, with maxUnfoldMM 940 and startH 0, a clock hour of 3 gives 940 * 3/12 =
            ' 235 mm.
            _unfoldMM = maxUnfoldMM * (((_clockH) - startH) / 12.0F)
        End Set
    End Property

    Public ReadOnly Property AngleDEG() As Single
        Get
            AngleDEG = ClockH2AngleDEG(_clockH)
        End Get
    End Property

    Public ReadOnly Property AngleRAD() As Single
        Get
            AngleRAD = ClockH2AngleRAD(_clockH)
        End Get
    End Property

    Public Property RadiusMM() As Int32
        Get
            RadiusMM = _radiusMM
        End Get

        Set(ByVal Value As Int32)
            ' A radius of 0 is stored as 1, and any negative value, including the constructors'
            ' default -1, selects the shared maxRadiusMM.
            If Value >= 0 Then
                If Value = 0 Then
                    Value = 1
                End If
                _radiusMM = Value
            Else
                _radiusMM = maxRadiusMM
            End If
        End Set
    End Property

    Public Property UnfoldMM() As Int32
        Get
            UnfoldMM = _unfoldMM
        End Get
        Set(ByVal iUnfoldMM As Int32)
            _unfoldMM = iUnfoldMM
            ' This is the inverse of the ClockH setter: 235 mm with maxUnfoldMM 940 and startH 0
            ' gives 3. Unlike that setter, it does not wrap results at or below 0.
            _clockH = CSng(_unfoldMM / maxUnfoldMM * 12) + startH
        End Set
    End Property

    <CLSCompliant(False)>
    Public Property Vec3D() As clsVec3
        Get
            Dim Result As clsVec3
            Dim newdeg As Single
            Result = New clsVec3
            ' Clock hours map to angles clockwise, with 12 o'clock on +y and 3 o'clock on +x. For
            ' example, clock 3 with radius 100 gives 0 degrees, so the vector is (100, 0,
            ' distance).
            newdeg = GetDegrees()

            Result.x = _radiusMM * CSng(Math.Cos(newdeg * (Math.PI / 180)))
            Result.y = _radiusMM * CSng(Math.Sin(newdeg * (Math.PI / 180)))
            Result.z = _distMM

            Return Result

        End Get
        Set(ByVal value As clsVec3)
            Dim deg As Single

            _distMM = value.z
            ' This writes _radiusMM directly, so the maxRadiusMM fallback of the RadiusMM setter
            ' is not applied. The length is rounded to whole millimetres.
            _radiusMM = Math.Sqrt(value.x * value.x + value.y * value.y)
            If _radiusMM <= 0 Then _radiusMM = 1
            deg = Math.Atan2(value.y, value.x)
            ' Atan2 returns radians despite the name deg. For (100, 0): 21 - (0+π)*6/π = 15, and
            ' 15 Mod 12 = 3. For (0, 100): 21 - 9 = 12, 12 Mod 12 = 0, and the ClockH setter turns
            ' 0 into 12.
            ClockH = ((21 - (deg + Math.PI) * 6 / Math.PI) Mod 12)

        End Set
    End Property

    Public ReadOnly Property ToWinCanString() As String
        Get
            Dim clock As Int32

            ' Single-to-Int32 conversion rounds, with banker's rounding at .5. So 3.6 becomes 4,
            ' and 12.6 becomes 13, which then becomes 1. The distance uses the current culture's
            ' decimal separator.
            clock = ClockH
            If clock > 12 Then
                clock -= 12
            End If

            Return (DistMM / 1000).ToString("0.00") & ";" & clock.ToString
        End Get
    End Property

    Public Sub SetPos(ByVal iDistMM As Int32, ByVal fClockH As Single, ByVal iRadiusMM As Int32)
        _distMM = iDistMM
        ClockH = fClockH
        RadiusMM = iRadiusMM
    End Sub

    Public Sub SetPos(ByVal iDistMM As Int32, ByVal iUnfoldMM As Int32, ByVal iRadiusMM As Int32)
        _distMM = iDistMM
        UnfoldMM = iUnfoldMM
        RadiusMM = iRadiusMM
    End Sub

    Public Sub ClampDist(ByVal minDistMM As Int32, ByVal maxDistMM As Int32)
        If _distMM < minDistMM Then
            _distMM = minDistMM
        ElseIf _distMM > maxDistMM Then
            _distMM = maxDistMM
        End If
    End Sub

    ''' <summary>
    ''' A non-zero invertDistMM measures from the other end. For example, invertDistMM 50000 and
    ''' DistMM 12000 give 38.000 m. The clock hour is rounded to a whole hour as in ToWinCanString.
    ''' </summary>
    Public Overloads Function GetString(ByVal unitIsMetric As Boolean, ByVal invertDistMM As Int32) As String
        Dim clock As Int32

        clock = ClockH
        If clock > 12 Then
            clock -= 12
        End If
        If unitIsMetric Then
            If invertDistMM = 0 Then
                GetString = (DistMM / 1000).ToString("0.000").Replace(".", TORLATIX.Core.clsGbz.DECSEP) & " m, " & clock.ToString & " h"
            Else
                GetString = ((invertDistMM - DistMM) / 1000).ToString("0.000").Replace(".", TORLATIX.Core.clsGbz.DECSEP) & " m, " & clock.ToString & " h"
            End If
        Else
            If invertDistMM = 0 Then
                GetString = TORLATIX.Core.clsUC.mmToft(DistMM).ToString("0.00").Replace(".", TORLATIX.Core.clsGbz.DECSEP) & "', " & clock.ToString & " h"
            Else
                GetString = TORLATIX.Core.clsUC.mmToft(invertDistMM - DistMM).ToString("0.00").Replace(".", TORLATIX.Core.clsGbz.DECSEP) & "', " & clock.ToString & " h"
            End If
        End If
    End Function

    ''' <summary>
    ''' This always subtracts from invertDistMM, so passing 0 yields the negated distance, for
    ''' example "-12.00 m" for 12000 mm.
    ''' </summary>
    Public Function GetDistString(ByVal unitIsMetric As Boolean, ByVal invertDistMM As Int32) As String
        If unitIsMetric Then
            GetDistString = ((invertDistMM - DistMM) / 1000).ToString("0.00").Replace(".", TORLATIX.Core.clsGbz.DECSEP) & " m"
        Else
            GetDistString = TORLATIX.Core.clsUC.mmToft(invertDistMM - DistMM).ToString("0.00").Replace(".", TORLATIX.Core.clsGbz.DECSEP) & "'"
        End If
    End Function

    Public Function GetDegrees() As Single
        Dim hPerPicture As Single
        Dim tmpH As Single

        tmpH = ClockH  'ClockH=clockH!!!
        If tmpH > 12 Then
            tmpH -= 12
        End If
        hPerPicture = (tmpH / 12)
        ' The result is rounded to whole degrees. For clock 4.5: 4.5/12 * 360 = 135, then 360 -
        ' 135 + 90 = 315.
        GetDegrees = ((360 - CInt(hPerPicture * 360)) + 90) Mod 360
    End Function

    Public Function Length2DToPos(ByVal pos As sSSPos) As Single
        ' Euclidean distance in the flat unfolded plane, with distance along the pipe as one axis
        ' and the unfold offset as the other.
        Dim x As Single = _distMM - pos.DistMM
        Dim xsq As Single = x * x
        Dim y As Single = _unfoldMM - pos.UnfoldMM
        y = y * y
        Return Math.Sqrt(xsq + y)
    End Function

    Public Function Length3DToPos(ByVal pos As sSSPos) As Single
        Return clsVec3.Subtract(Vec3D, pos.Vec3D).Length()
    End Function

    <CLSCompliant(False)>
    Public Function Delta2DToPos(ByVal pos As sSSPos) As clsVec2
        Dim Result As New clsVec2

        Result.x = _distMM - pos.DistMM
        Result.y = _unfoldMM - pos.UnfoldMM

        Return Result
    End Function

    <CLSCompliant(False)>
    Public Function Delta3DToPos(ByVal pos As sSSPos) As clsVec3
        Return clsVec3.Subtract(Vec3D, pos.Vec3D)
    End Function

    ''' <summary>
    ''' Gives a readable dump of distance, clock hour (one decimal) and radius. It does not include
    ''' the unfold value.
    ''' </summary>
    Public Overloads Overrides Function toString() As String
        toString = "DistMM:" & _distMM.ToString() & _
                    ", ClockH:" & _clockH.ToString("0.0") & _
                    ", RadiusMM:" & _radiusMM.ToString()
    End Function

End Structure

Public Structure sVideoMarker
    Public iIndex As Integer
    Public iMarker As Integer

    Public Sub New(ByVal index As Integer, ByVal marker As Integer)
        iIndex = index
        iMarker = marker
    End Sub
End Structure
