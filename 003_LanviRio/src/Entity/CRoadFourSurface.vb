' Extends three-surface road layer data with a middle layer's width and height for four-surface
' sections.
Imports System.Data.OleDb
Imports LanviRio.Common
Imports LanviRio.Main.modMain

Namespace Entity
Public Class CRoadFourSurface
    Inherits CRoadThreeSurface
    'Member Definitions
    '中层数据定义
    Public Property MidWidth() As Double
    Public Property MidHeight() As Double

End Class
End Namespace
