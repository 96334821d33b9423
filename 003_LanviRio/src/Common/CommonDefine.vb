' Declares the shared enumerations used across the program for project kind, input representation,
' lock types, height modes, file formats, design parameters, sides, and fill or dig cases. Several
' enums give a second name to an existing value, and others take their numbers from CLineNo
' constants, so those numbers follow any change made there.
Imports System
Imports System.Data.OleDb

Namespace Common
'模式定义枚举数据
''' <summary>
''' 定义工程类型
''' </summary>
''' <remarks></remarks>
Public Enum TProjectType
    ''' <summary>
    ''' ROAD is 0, so an unset TProjectType variable reads as ROAD.
    ''' </summary>
    ROAD = 0
    RAILROAD = 1
End Enum
''' <summary>
''' 路面线形数据表达类型
''' </summary>
''' <remarks></remarks>
Public Enum TInputType
    WIDTHANDGRADE = 0
    XANDY = 1
End Enum
Public Enum TMessage
    WM_SHOWED = &HF
End Enum
Public Enum TLockType
    SENSE3 = 0
    SENSE4 = 1
End Enum
Public Enum TLockVersion
    TOOL = 0
    STANDARD = 1
    PROFESSIONAL = 2
End Enum
Public Enum THeightMode
    HEIGHT_AB = 0
    HEIGHT_TO_ZERO = 1
    HEIGHT_TO_PRE = 2
End Enum
Public Enum TFileFormat
    XLS_FORMAT = 1
    TXT_FORMAT = 2
    CSV_FORMAT = 3
End Enum
Public Enum TCalcMode
    Average = 0
    Prism = 1
End Enum
Public Enum TDesCrossTraType
    HANDEDIT = 1
    RIGHTABOUT = 2
    HORIZONTAL = 3
End Enum
Public Enum TKeepOutWallStyle
    HAVEPOISEWEIGHTSTAGE = 1
    NONEPOISEWEIGHTSTAGE = 2
End Enum
Public Enum TDesParaType
    DES_SURFACE = 1
    DES_SIDESLOPE = 2
    DES_STRUCTURELAYER = 3
    DES_DRAIN = 4
    DES_CATCHWATER = 5
    DES_SIDECHIMB = 6
    DES_KEEPOUTDUSTWALL = 7
    '设计界面使用的别名
    DES_ROADCROWN = DES_SURFACE
    DES_SLOPE = DES_SIDESLOPE
    DES_STRUCTURE = DES_STRUCTURELAYER
    DES_WATERCATCH = DES_CATCHWATER
    DES_DITCH = DES_SIDECHIMB
    DES_RETAININGWALL = DES_KEEPOUTDUSTWALL
End Enum
Public Enum TLeftRightType
    LEFT = 1
    RIGHT = 2
    BOTH = 3
End Enum
Public Enum THalfNum
    FULL_SURFACE = 1
    LEFT_SURFACE = 2
    RIGHT_SURFACE = 3
    OTHER_SURFACE = 4
End Enum
Public Enum TFillOrDigType
    TYPE_FILL = 1
    TYPE_DIG = 2
    TYPE_NONE = 3
End Enum
Public Enum TFillDigType
    ''' <summary>
    ''' The values are not in declaration order, and MULTI_FULL_DIG is 0, so a zero-initialised
    ''' variable of this type holds MULTI_FULL_DIG, not ALL_FULL.
    ''' </summary>
    ALL_FULL = 6
    ALL_DIG = 1
    LFULL_RDIG_INTERSECT_ON_PEGLEFT = 2
    LFULL_RDIG_INTERSECT_ON_PEGRIGHT = 3
    LDIG_RFULL_INTERSECT_ON_PEGLEFT = 4
    LDIG_RFULL_INTERSECT_ON_PEGRIGHT = 5
    MULTI_FULL_DIG = 0
End Enum
Public Enum TStrucLayerType
    FULL_LAYER = 0
    LEFT_LAYER = 1
    RIGHT_LAYER = 2
    NONE_LAYER = 3
End Enum
Public Enum TSurfaceType
    TWO_SURFACE = 2
    THREE_SURFACE = 3
    FOUR_SURFACE = 4
End Enum
''' <summary>
''' 合同类型(市政即道路, 同 TProjectType.ROAD)
''' </summary>
Public Enum TContractType
    ''' <summary>
    ''' CIVIL is defined as TProjectType.ROAD, which is 0, so changing ROAD also changes CIVIL.
    ''' </summary>
    CIVIL = TProjectType.ROAD
End Enum
''' <summary>
''' 设计计算中各线的线号, 取值同 CLineNo
''' </summary>
Public Enum TLineType
    ''' <summary>
    ''' Each member copies a CLineNo constant, so renumbering CLineNo silently renumbers these
    ''' members and any stored values compared against them.
    ''' </summary>
    None = CLineNo.LINE_TRA
    ZBX = CLineNo.LINE_LEFTWALL
    YBX = CLineNo.LINE_RIGHTWALL
    ZPG = CLineNo.LINE_LEFTDRAIN
    YPG = CLineNo.LINE_RIGHTDRAIN
    ZHS = CLineNo.LINE_LEFTCATCHWATER
    YHS = CLineNo.LINE_RIGHTCATCHWATER
    YMX = CLineNo.LINE_SURFACE
    ZXX = CLineNo.LINE_DES
    XJX = CLineNo.LINE_DES_SHOULDER
End Enum
''' <summary>
''' 设计线、路肩设计线的线号, 取值同 CLineNo
''' </summary>
Public Enum LanviRioLinePointType
    ''' <summary>
    ''' These reuse the same constants as TLineType, so DESIGN equals TLineType.ZXX and SHOULDER
    ''' equals TLineType.XJX.
    ''' </summary>
    DESIGN = CLineNo.LINE_DES
    SHOULDER = CLineNo.LINE_DES_SHOULDER
End Enum
End Namespace
