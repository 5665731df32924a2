''' <summary>
''' Shared helpers and the types the measurement display and command calls use.
''' </summary>
Public Class Support

    ''' <summary>
    ''' Command indexes into S200_CmdMappings used directly by the main form.
    ''' </summary>
    Public Enum CMD
        LO = 5
        LI = 9
        MM = 10
        DM = 11
        MU = 17
        FT = 47
        CE = 48
        NE = 49
        OS = 50
    End Enum

    ''' <summary>
    ''' The values ProbeUnit takes besides 0 (search) and 1 (reply).
    ''' </summary>
    Public Enum ProbeOption
        LOCATE_USB_DEVC = 2
        PM_SETTINGS = 3
    End Enum

    Public Structure MeasItemType
        Dim TargetLabel As String
        Dim Distance As String
        Dim Units As String
    End Structure

    Public Structure StrengthItem
        Dim StrengthLabel As String
        Dim Strength As String
    End Structure

    ''' <summary>
    ''' One measurement reply: up to five distances and the signal strength.
    ''' </summary>
    Public Structure MultiMeasItem
        Dim MultiMeasLabel As String
        Dim MeasItem() As MeasItemType
        Dim Strength As StrengthItem
    End Structure

    Public Shared Sub DoErrorBeep()
        If Model.EnableErrorBeepsFlag Then Beep()
    End Sub

    Private Const METERS_PER_FOOT As Single = 0.3048F

    Public Shared Function ConvertMetersToFeet(ByVal meters As Single) As Single
        Return meters / METERS_PER_FOOT
    End Function

    Public Shared Function ConvertFeetToMeters(ByVal feet As Single) As Single
        Return feet * METERS_PER_FOOT
    End Function

End Class
