Namespace Common
    ''' <summary>
    ''' Labels carry their units: platform and debris-ledge grades are percentages (X%), while
    ''' side-slope grade is a ratio, so 1.5 reads as 1:1.5.
    ''' </summary>
    Public Class CSideSlopeValue

        ''' <summary>
        ''' 文字常量：平台（角度）
        ''' </summary>
        Public Const SIDESLOPEFLAT_ANGLE As String = "平台坡度(X%)"

        ''' <summary>
        ''' 文字常量：平台（宽度）
        ''' </summary>
        Public Const SIDESLOPEFLAT_WIDTH As String = "平台宽度"

        ''' <summary>
        ''' 文字常量：边坡（角度）
        ''' </summary>
        Public Const SIDESLOPE_ANGLE As String = "边坡坡度(1:X)"

        ''' <summary>
        ''' 文字常量：边坡（高度）
        ''' </summary>
        Public Const SIDESLOPE_HEIGHT As String = "边坡高度"

        ''' <summary>
        ''' 文字常量：碎落台（角度）
        ''' </summary>
        Public Const SMASHFLAT_ANGLE As String = "碎落台坡度(X%)"

        ''' <summary>
        ''' 文字常量：碎落台（宽度）
        ''' </summary>
        Public Const SMASHFLAT_WIDTH As String = "碎落台宽度"

End Class
End Namespace
