Imports System.Drawing
Imports System.IO
Imports TORLATIX.Core
Imports TORLATIX.ScanEx.Base.VB

''' <summary>
''' Uses the library as a viewer does: a pipe-wall position from metres and a clock hour (given on
''' the command line, else 12 m at 6 h), the analyser settings text, and one print cell as a PNG.
''' </summary>
Module Program
    Sub Main(ByVal args() As String)
        Dim distanceM As Single = 12.0F
        Dim clockHour As Single = 6.0F
        If args.Length >= 2 Then
            distanceM = CSng(args(0))
            clockHour = CSng(args(1))
        End If

        sSSPos.startH = 3
        sSSPos.maxUnfoldMM = 1200
        sSSPos.maxRadiusMM = 150
        Dim pos As New sSSPos(distanceM, clockHour)
        Dim v As clsVec3 = pos.Vec3D
        Console.WriteLine("position: " & pos.GetString(True, 0))
        Console.WriteLine("3D: " & v.x.ToString("0.0") & ", " & v.y.ToString("0.0") & ", " & v.z.ToString("0.0"))
        Console.WriteLine("degrees: " & pos.GetDegrees().ToString())

        Dim settings As New clsAnalyserSettings()
        Console.WriteLine("settings: " & settings.ToString())
        Console.WriteLine("read back: " & New clsAnalyserSettings(settings.ToString()).ToString())

        Dim pngPath As String = Path.Combine(Path.GetTempPath(), "printcell.png")
        Using bmp As New Bitmap(200, 60), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            Dim fontLabel As New Font(FontFamily.GenericSansSerif, 8)
            Dim fontValue As New Font(FontFamily.GenericSansSerif, 10, FontStyle.Bold)
            Dim cell As New clsPrintCell("Position", pos.GetString(True, 0), fontLabel, fontValue, New Rectangle(0, 0, 199, 60), 1, 2, True)
            cell.Draw(g)
            bmp.Save(pngPath, Imaging.ImageFormat.Png)
        End Using
        Console.WriteLine("print cell: " & pngPath)
    End Sub
End Module
