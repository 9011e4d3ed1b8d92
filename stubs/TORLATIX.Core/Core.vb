' Stand-in for the maker's TORLATIX.Core library, which is not to be had: only the members that
' TORLATIX.ScanEx.Base.VB calls, doing their work in the plainest way.
Imports System.Globalization

Public Class clsMB
    ''' <summary>
    ''' Shows an error to the user; here it goes to standard error, since a modal box would stop
    ''' every run and test that reaches an error path.
    ''' </summary>
    Public Shared Sub ErrMsg(ByVal text As String)
        Console.Error.WriteLine(text)
    End Sub
End Class

Public Class clsNum
    ''' <summary>
    ''' Reads a number as the current culture writes it; bad text throws.
    ''' </summary>
    Public Shared Function ToSng(ByVal text As String) As Single
        Return Single.Parse(text, CultureInfo.CurrentCulture)
    End Function
    Public Shared Function ToInt(ByVal text As String) As Integer
        Return Integer.Parse(text, CultureInfo.CurrentCulture)
    End Function
End Class

Public Class clsGbz
    ''' <summary>
    ''' The current culture's decimal separator.
    ''' </summary>
    Public Shared ReadOnly Property DECSEP() As String
        Get
            Return CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        End Get
    End Property
End Class

Public Class clsUC
    Public Shared Function mmToft(ByVal mm As Double) As Double
        Return mm / 304.8
    End Function
End Class

Public Class clsVec2
    Public x As Single
    Public y As Single
End Class

Public Class clsVec3
    Public x As Single
    Public y As Single
    Public z As Single

    Public Shared Function Subtract(ByVal a As clsVec3, ByVal b As clsVec3) As clsVec3
        Return New clsVec3 With {.x = a.x - b.x, .y = a.y - b.y, .z = a.z - b.z}
    End Function

    Public Function Length() As Single
        Return CSng(Math.Sqrt(x * x + y * y + z * z))
    End Function
End Class
