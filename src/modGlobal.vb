' Stateless helpers shared across the library. They convert clock-hour positions to angles and
' back, parse strings into dash styles, graphic tools, colours, months, dates and pens, and turn
' tools and pens back into strings. They also grow min/max bounds from points, measure distances,
' and copy or delete files. Parsing and file helpers report failures through clsMB.ErrMsg rather
' than throwing, and the month and date parsers also call Application.Exit on bad input. No call
' order is needed, since every routine works only on its arguments.
Option Explicit On
Option Strict On
Option Infer Off

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports TORLATIX.Core
Imports System.IO

''' <summary>
''' Explicit values pin each member's number; Unknown is 0 and therefore the value of any unset
''' variable.
''' </summary>
Public Enum enmScanApp
    Unknown = 0
    DS2 = 1
    RPP = 2
    IPF = 3
    R3D = 4
    RAD = 5
    DPM = 6
    TLI = 7
End Enum

''' <summary>
''' Global used functions for the scanexplorer library
''' </summary>
Public Module modGlobal

#Region "Conversion fcts"
#Region " Clock fcts"
    ''' <summary>
    ''' Maps a clock hour to an angle with 3 o'clock at 0° that grows counter-clockwise: hour 3
    ''' gives (360-90+90) Mod 360 = 0, hour 12 gives 90 and hour 6 gives 270. Hours 13–24 are folded
    ''' onto 1–12 first, and CInt rounds to whole degrees.
    ''' </summary>
    Public Function ClockH2AngleDEG(ByVal hour As Double) As Double
        If hour > 12 Then hour -= 12
        Return (360 - CInt(hour / 12 * 360) + 90) Mod 360
    End Function
    Public Function ClockH2AngleRAD(ByVal hour As Double) As Double
        ' Reuses the degree result, so the radian value carries the same whole-degree rounding.
        Return Math.PI / 180 * ClockH2AngleDEG(hour)
    End Function

    ''' <summary>
    ''' Inverse of ClockH2AngleDEG: 90° gives 3-3 = 0, 180° gives -3, which wraps to 9, and -90°
    ''' stays negative after Mod and gives 6. Twelve o'clock comes back as 0, not 12.
    ''' </summary>
    Public Function AngleDEG2ClockH(ByVal angleDEG As Double) As Double
        angleDEG = angleDEG Mod 360
        Dim clockPos As Double = 3 - (angleDEG / 30)
        If clockPos < 0 Then clockPos += 12
        Return clockPos
    End Function
    Public Function AngleRAD2ClockH(ByVal angleRAD As Double) As Double
        ' Same formula in radians, but without reducing the angle first, so only one +12 wrap is
        ' applied, e.g. π gives 3-6 = -3, then 9.
        Dim clockPos As Double = 3 - (angleRAD * (180 / Math.PI) / 30)
        If clockPos < 0 Then clockPos += 12
        Return clockPos
    End Function
#End Region
#Region " Dash / Draw style"
    ''' <summary>
    ''' Case and spaces are ignored, so "Dash Dot" matches "dashdot". An unmatched string falls out
    ''' of the Select and returns the default DashStyle, Solid.
    ''' </summary>
    Public Function String2DashStyle(ByVal dashStyleStr As String) As System.Drawing.Drawing2D.DashStyle
        Dim str As String = dashStyleStr.ToLower
        str = str.Replace(" ", "")
        Select Case str
            Case "solid" : Return Drawing.Drawing2D.DashStyle.Solid
            Case "dot" : Return Drawing.Drawing2D.DashStyle.Dot
            Case "dash" : Return Drawing.Drawing2D.DashStyle.Dash
            Case "dashdot" : Return Drawing.Drawing2D.DashStyle.DashDot
            Case "dashdotdot" : Return Drawing.Drawing2D.DashStyle.DashDotDot
        End Select
    End Function

#End Region
#Region " Draw tool / Graphic tool"

    ''' <summary>
    ''' The input is lower-cased before matching. Any unmatched string, including "zoomglass",
    ''' returns the default enum value, Pointer.
    ''' </summary>
    Public Function String2GraphicTool(ByVal graphicToolString As String) As enmGraphicTool
        Dim str As String = graphicToolString.ToLower
        Select Case str
            Case "pointer" : Return enmGraphicTool.Pointer
            Case "polyline" : Return enmGraphicTool.Polyline
            Case "polygon" : Return enmGraphicTool.Polygon
            Case "rectangle" : Return enmGraphicTool.Rectangle
            Case "ellipse" : Return enmGraphicTool.Ellipse
            Case "waterlevel" : Return enmGraphicTool.Waterlevel
            Case "measure2d" : Return enmGraphicTool.Measure2D
            Case "measure3d" : Return enmGraphicTool.Measure3D
            Case "point" : Return enmGraphicTool.Point
        End Select
    End Function
    ''' <summary>
    ''' Every member except ZoomGlass has a name here. ZoomGlass and any undefined value give
    ''' "Unknown", which String2GraphicTool maps back to Pointer.
    ''' </summary>
    Public Function GraphicTool2String(ByVal gt As enmGraphicTool) As String
        Select Case gt
            Case enmGraphicTool.Pointer : Return "Pointer"
            Case enmGraphicTool.Polyline : Return "Polyline"
            Case enmGraphicTool.Polygon : Return "Polygon"
            Case enmGraphicTool.Rectangle : Return "Rectangle"
            Case enmGraphicTool.Ellipse : Return "Ellipse"
            Case enmGraphicTool.Waterlevel : Return "Waterlevel"
            Case enmGraphicTool.Measure2D : Return "Measure2D"
            Case enmGraphicTool.Measure3D : Return "Measure3D"
            Case enmGraphicTool.Point : Return "Point"
            Case Else : Return "Unknown"
        End Select
    End Function

#End Region
#Region " Color"

    ''' <summary>
    ''' Takes the first three hex pairs after removing "#", e.g. "#FF8000" gives R 255, G 128, B 0.
    ''' Val reads the "&amp;H" prefix as hexadecimal, and FromArgb with three values makes the
    ''' colour fully opaque.
    ''' </summary>
    Public Function Hex2Color(ByVal sHexColor As String) As Color
        Dim sTemp As String
        Dim iR As Integer
        Dim iG As Integer
        Dim iB As Integer                                   'Farbe in RGB Wert

        sTemp = Replace(sHexColor, "#", "")                 'Erst die Farbwerte extrahieren
        iR = CInt(Val("&H" & Mid(sTemp, 1, 2)))
        iG = CInt(Val("&H" & Mid(sTemp, 3, 2)))
        iB = CInt(Val("&H" & Mid(sTemp, 5, 2)))
        Return Color.FromArgb(iR, iG, iB)
    End Function

#End Region
#Region " Date\Time"
    ''' <summary>
    ''' Only the first three letters count, upper-cased, and both English and German abbreviations
    ''' (MAI, OKT, DEZ) are accepted. Inputs shorter than three characters make Substring throw;
    ''' unknown names show an error, call Application.Exit and return 0.
    ''' </summary>
    Public Function Month2Int(ByVal sMonth As String) As Integer
        Select Case sMonth.ToUpper.Substring(0, 3)
            Case "JAN" : Return 1
            Case "FEB" : Return 2
            Case "MAR" : Return 3
            Case "APR" : Return 4
            Case "MAY" : Return 5
            Case "MAI" : Return 5
            Case "JUN" : Return 6
            Case "JUL" : Return 7
            Case "AUG" : Return 8
            Case "SEP" : Return 9
            Case "OCT" : Return 10
            Case "OKT" : Return 10
            Case "NOV" : Return 11
            Case "DEC" : Return 12
            Case "DEZ" : Return 12
            Case Else : clsMB.ErrMsg("Error while converting month string to integer") : Application.Exit()
        End Select
    End Function
    ''' <summary>
    ''' Both arrays must hold exactly three parts, with the time as hour, minute, second. Otherwise,
    ''' or if any conversion or the DateTime constructor fails, an error is shown, Application.Exit
    ''' is called and the default DateTime is returned.
    ''' </summary>
    Public Function StringsToDateTime(ByVal sDate() As String, ByVal sTime() As String) As DateTime
        If sTime.Length = 3 And sDate.Length = 3 Then
            Try 'Mal angenommen, day/month/year oder month/day/year
                Dim iYear As Integer
                Dim iMonth As Integer
                Dim iDay As Integer
                If IsNumeric(sDate(0)) Then
                    ' A first number above 31 cannot be a day, so it is taken as the year and the
                    ' order is year-first.
                    If CInt(sDate(0)) > 31 Then 'ist dann nur Jahr
                        iYear = CInt(sDate(0))
                        ' Two-digit years are moved into the 2000s, e.g. 21 becomes 2021.
                        If iYear < 99 Then iYear += 2000                        'add first 2 digits for 2000
                        If Not IsNumeric(sDate(1)) Then 'yyyy/mmm/dd
                            iMonth = Month2Int(sDate(1))
                            iDay = CInt(sDate(2))
                        Else
                            ' With the year first, a middle number above 12 can only be a day, so
                            ' the last part is the month.
                            If CInt(sDate(1)) > 12 Then 'yyyy/dd/mm
                                iMonth = CInt(sDate(2))
                                iDay = CInt(sDate(1))
                            Else
                                iMonth = CInt(sDate(1))
                                iDay = CInt(sDate(2))
                            End If
                        End If
                    Else
                        ' A first number up to 31 means the year is the last part.
                        iYear = CInt(sDate(2))
                        If iYear < 99 Then iYear += 2000
                        If Not IsNumeric(sDate(1)) Then 'dd/mmm/yyyy
                            iMonth = Month2Int(sDate(1))
                            iDay = CInt(sDate(0))
                        Else 'mm/dd/yy or dd/mm/yy
                            ' A middle number above 12 must be the day, so the order is month/day.
                            ' When both could be months, day-first wins: "05","03","21" yields
                            ' iDay 5, iMonth 3, iYear 2021.
                            If CInt(sDate(1)) > 12 Then ' mm/dd/yy
                                iMonth = CInt(sDate(0))
                                iDay = CInt(sDate(1))
                            Else
                                iMonth = CInt(sDate(1))
                                iDay = CInt(sDate(0))
                            End If
                        End If
                    End If
                Else            'At this point must be mmm/dd/yyyy or mmm/dd/yy
                    ' A non-numeric first part is read as a month name, so the order is
                    ' month/day/year.
                    iMonth = Month2Int(sDate(0))
                    iYear = CInt(sDate(2))
                    If iYear < 99 Then iYear += 2000
                    iDay = CInt(sDate(1))
                End If
                Dim iHour As Integer = CInt(sTime(0))
                Dim iMin As Integer = CInt(sTime(1))
                Dim iSec As Integer = CInt(sTime(2))
                Return New DateTime(iYear, iMonth, iDay, iHour, iMin, iSec)
            Catch ex As Exception
                clsMB.ErrMsg("Error while converting date and time strings.")
                Application.Exit()
            End Try
        Else
            clsMB.ErrMsg("Error while converting date and time strings.")
            Application.Exit()
        End If
    End Function
#End Region
#Region " Pen"
    ''' <summary>
    ''' Expects "width;argb;style" as written by Pen2String. Fewer than three parts make the array
    ''' indexing throw, and an unknown style becomes Solid.
    ''' </summary>
    Public Sub String2Pen(ByRef oPen As Pen, ByVal str As String)
        Dim sNew() As String = str.Split(";"c)
        oPen.Width = clsNum.ToSng(sNew(0))
        oPen.Color = Color.FromArgb(clsNum.ToInt(sNew(1)))
        oPen.DashStyle = String2DashStyle(sNew(2))
    End Sub
    Public Function Pen2String(ByRef oPen As Pen) As String
        ' The dash style is written as its enum name, e.g. "DashDot", which String2DashStyle reads
        ' back after lower-casing. Custom has no match there and comes back as Solid.
        Return oPen.Width.ToString & ";" & oPen.Color.ToArgb.ToString & ";" & oPen.DashStyle.ToString
    End Function

#End Region
#End Region

#Region "Get min max"
    ''' <summary>
    ''' Widens min and max in place with one point, so callers must seed min high and max low, or
    ''' with a first point, for the result to be a bounding box. DistMM feeds X and UnfoldMM feeds
    ''' Y.
    ''' </summary>
    Public Sub SetMinMaxPoint(ByVal p As sSSPos, ByRef min As Point, ByRef max As Point)
        If p.DistMM < min.X Then min.X = p.DistMM
        If p.DistMM > max.X Then max.X = p.DistMM
        If p.UnfoldMM < min.Y Then min.Y = p.UnfoldMM
        If p.UnfoldMM > max.Y Then max.Y = p.UnfoldMM
    End Sub
    Public Sub SetMinMaxPoint(ByVal p As Point, ByRef min As Point, ByRef max As Point)
        If p.X < min.X Then min.X = p.X
        If p.X > max.X Then max.X = p.X
        If p.Y < min.Y Then min.Y = p.Y
        If p.Y > max.Y Then max.Y = p.Y
    End Sub
    ''' <summary>
    ''' Uses Right and Bottom (X+Width, Y+Height), so the whole rectangle is enclosed, not just its
    ''' corner.
    ''' </summary>
    Public Sub SetMinMaxPoint(ByVal r As Rectangle, ByRef min As Point, ByRef max As Point)
        If r.X < min.X Then min.X = r.X
        If r.Right > max.X Then max.X = r.Right
        If r.Y < min.Y Then min.Y = r.Y
        If r.Bottom > max.Y Then max.Y = r.Bottom
    End Sub
#End Region

#Region "File Read Write"
    ''' <summary>
    ''' Euclidean distance, e.g. (0,0) to (3,4) gives 5.
    ''' </summary>
    Public Function Distance(ByVal p1 As PointF, ByVal p2 As PointF) As Single
        Dim fX As Single = p2.X - p1.X
        Dim fY As Single = p2.Y - p1.Y
        Return CSng(Math.Sqrt((fX * fX) + (fY * fY)))
    End Function
    ''' <summary>
    ''' The arguments are ordered as both x values, then both y values, not point by point.
    ''' </summary>
    Public Function Distance(ByVal x1 As Single, ByVal x2 As Single, ByVal y1 As Single, ByVal y2 As Single) As Single
        Dim fX As Single = x2 - x1
        Dim fY As Single = y2 - y1
        Return CSng(Math.Sqrt((fX * fX) + (fY * fY)))
    End Function

    ''' <summary>
    ''' Failures are reported through clsMB.ErrMsg and never thrown to the caller. With bOverwrite
    ''' False, an existing target makes File.Copy throw, which ends in the outer message.
    ''' </summary>
    Public Sub FileCopy(ByVal sFrom As String, ByVal sTo As String, ByVal bOverwrite As Boolean)
        Try
            If File.Exists(sFrom) Then
                If File.Exists(sTo) Then
                    Dim fi As New IO.FileInfo(sTo)
                    Try
                        ' Clearing attributes first lets a read-only target be overwritten, since
                        ' File.Copy refuses read-only destinations.
                        fi.Attributes = FileAttributes.Normal
                    Catch ex As Exception
                        clsMB.ErrMsg("Changing file attributes failed of file:" & sTo & vbCrLf & "Exception: " & ex.Message & vbCrLf & "File copy from " & sFrom & vbCrLf & "to " & sTo & " failed.")
                        ' If the attributes cannot be reset, the copy is skipped entirely.
                        Exit Sub
                    End Try
                End If
                File.Copy(sFrom, sTo, bOverwrite)
            Else
                clsMB.ErrMsg("The file to copy doesn't exist: " & sFrom)
            End If
        Catch ex As Exception
            clsMB.ErrMsg("Failed to copy into: " & sTo & vbCrLf & "Exception: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' A missing file is silently ignored; other failures are shown as messages, not thrown.
    ''' </summary>
    Public Sub FileDelete(ByVal sFile As String)
        Try
            If File.Exists(sFile) Then
                Dim fi As New IO.FileInfo(sFile)
                Try
                    ' File.Delete cannot remove read-only files, so attributes are reset to Normal
                    ' first.
                    fi.Attributes = FileAttributes.Normal
                Catch ex As Exception
                    clsMB.ErrMsg("Changing file attributes failed of file:" & sFile & vbCrLf & "Exception: " & ex.Message)
                    Exit Sub
                End Try
                File.Delete(sFile)
            End If
        Catch ex As Exception
            clsMB.ErrMsg("Failed to delete the file: " & sFile & vbCrLf & "Exception: " & ex.Message)
        End Try
    End Sub
#End Region

End Module
