' Shares one TPrintSet value and a cancel flag, starting False, across the program.
Option Strict On
Option Explicit On
Imports NorvoVel.LanviRioComponent.CDataType
Public Module Common
    Public PrintingSet_A As TPrintSet
    Public PrintSettingCancel As Boolean = False
End Module
