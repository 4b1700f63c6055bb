''' <summary>
''' A period as yyyyMM text (mstPeriod.strPeriod), counted in months: twelve to the year, so moving
''' past December carries into the next year. Example: 202611 plus 3 is 202702.
''' </summary>
Public Class Duodecimal
    Public Year As Integer
    Public Month As Integer

    Public Sub New(ByVal strPeriod As String)
        Year = CInt(strPeriod.Substring(0, 4))
        Month = CInt(strPeriod.Substring(4, 2))
    End Sub

    ''' <summary>
    ''' The months from the given yyyyMM period to this one, positive when this one is later.
    ''' </summary>
    Public Function Diff(ByVal strPeriod As String) As Integer
        Dim other As New Duodecimal(strPeriod)
        Return (Year * 12 + Month) - (other.Year * 12 + other.Month)
    End Function

    ''' <summary>
    ''' Moves this period by intMonths (back where negative) and returns the month it lands on.
    ''' </summary>
    Public Function Add(ByVal intMonths As Integer) As Integer
        Dim intTotal As Integer = Year * 12 + Month - 1 + intMonths
        Year = intTotal \ 12
        Month = intTotal Mod 12 + 1
        Return Month
    End Function

    Public ReadOnly Property getPeriod() As String
        Get
            Return Year.ToString("0000") & Month.ToString("00")
        End Get
    End Property

    ''' <summary>
    ''' The first day of the month.
    ''' </summary>
    Public ReadOnly Property DuoDate() As Date
        Get
            Return New Date(Year, Month, 1)
        End Get
    End Property

End Class
