' Adds to the PersonWorkInput form a private record of indices, a date, a target cell and strings,
' plus two private enumerations.
Partial Public Class PersonWorkInput
    Inherits System.Windows.Forms.Form

#Region "構造体"
    Private Structure TelSet_Type
        Dim PD_Idx As Integer
        Dim Day_Idx As Integer
        Dim Data_Idx As Integer
        Dim LinkDiv As String
        Dim CalendarDate As Date
        Dim TargetRow As Integer
        Dim TargetCol As Integer
        Dim TargetName As String
        Dim DefaultTel As String
    End Structure

#End Region

#Region "列挙型"
    '3頁目
    Private Enum ECol03
        ''' <summary>
        ''' Sunday to Saturday appear twice, giving 14 column values; each second-week value is its
        ''' weekday plus 7, e.g. Wednesday2 = 3 + 7 = 10.
        ''' </summary>
        Sunday = 0
        Monday = 1
        Tuesday = 2
        Wednesday = 3
        Thursday = 4
        Friday = 5
        Saturday = 6
        Sunday2 = 7
        Monday2 = 8
        Tuesday2 = 9
        Wednesday2 = 10
        Thursday2 = 11
        Friday2 = 12
        Saturday2 = 13
    End Enum
    Private Enum PD_Idx
        ''' <summary>
        ''' PrevMonth takes 2, after NextMonth, so these values do not follow calendar order.
        ''' </summary>
        ThisMonth = 0
        NextMonth = 1
        PrevMonth = 2
    End Enum
#End Region


End Class
