' Holds the constant string keys, report titles, numeric report ids and line-width scales that the
' output form draws on for report and picture settings and for drawing. Every container is
' declared Private inside the partial COutput_Frm, so its members are visible to all partial files
' of that form but not outside it. The report keys follow a prefix-plus-slot pattern, the report
' titles and ids line up member for member, and the printed and on-screen widths share four level
' names. Nothing here holds state, and Option Compare Text makes every = or Like string comparison
' in this file case-insensitive.
Option Compare Text
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports LanviRio.BaseClass

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Imports LanviRio.ExcelClass

Namespace Forms
    Partial Public Class COutput_Frm
        Inherits System.Windows.Forms.UserControl

        ''' <summary>
        ''' Each key string equals its constant's name. REPORT stands alone; the rest are grouped by
        ''' a report prefix matching a CReportName member, and each slot has two keys, a slot key
        ''' such as DIGHEAD1 and its content key DIGHEADCONTENT1.
        ''' </summary>
        Private Class CReportIniField
            Public Const REPORT As String = "REPORT"
            Public Const DIGHEAD1 As String = "DIGHEAD1"
            Public Const DIGHEADCONTENT1 As String = "DIGHEADCONTENT1"
            Public Const DIGHEAD2 As String = "DIGHEAD2"
            Public Const DIGHEADCONTENT2 As String = "DIGHEADCONTENT2"
            Public Const DIGHEAD3 As String = "DIGHEAD3"
            Public Const DIGHEADCONTENT3 As String = "DIGHEADCONTENT3"
            Public Const DIGHEAD4 As String = "DIGHEAD4"
            Public Const DIGHEADCONTENT4 As String = "DIGHEADCONTENT4"

            ''' <summary>
            ''' For DIG, the footer slots run from 1 to 3, one fewer than the four header slots;
            ''' FILL, MEASURE, CONTRACT, CHANGE2 and CLEAR follow the same four-and-three layout.
            ''' </summary>
            Public Const DIGFOOT1 As String = "DIGFOOT1"
            Public Const DIGFOOTCONTENT1 As String = "DIGFOOTCONTENT1"
            Public Const DIGFOOT2 As String = "DIGFOOT2"
            Public Const DIGFOOTCONTENT2 As String = "DIGFOOTCONTENT2"
            Public Const DIGFOOT3 As String = "DIGFOOT3"
            Public Const DIGFOOTCONTENT3 As String = "DIGFOOTCONTENT3"

            Public Const FILLHEAD1 As String = "FILLHEAD1"
            Public Const FILLHEADCONTENT1 As String = "FILLHEADCONTENT1"
            Public Const FILLHEAD2 As String = "FILLHEAD2"
            Public Const FILLHEADCONTENT2 As String = "FILLHEADCONTENT2"
            Public Const FILLHEAD3 As String = "FILLHEAD3"
            Public Const FILLHEADCONTENT3 As String = "FILLHEADCONTENT3"
            Public Const FILLHEAD4 As String = "FILLHEAD4"
            Public Const FILLHEADCONTENT4 As String = "FILLHEADCONTENT4"

            Public Const FILLFOOT1 As String = "FILLFOOT1"
            Public Const FILLFOOTCONTENT1 As String = "FILLFOOTCONTENT1"
            Public Const FILLFOOT2 As String = "FILLFOOT2"
            Public Const FILLFOOTCONTENT2 As String = "FILLFOOTCONTENT2"
            Public Const FILLFOOT3 As String = "FILLFOOT3"
            Public Const FILLFOOTCONTENT3 As String = "FILLFOOTCONTENT3"

            Public Const MEASUREHEAD1 As String = "MEASUREHEAD1"
            Public Const MEASUREHEADCONTENT1 As String = "MEASUREHEADCONTENT1"
            Public Const MEASUREHEAD2 As String = "MEASUREHEAD2"
            Public Const MEASUREHEADCONTENT2 As String = "MEASUREHEADCONTENT2"
            Public Const MEASUREHEAD3 As String = "MEASUREHEAD3"
            Public Const MEASUREHEADCONTENT3 As String = "MEASUREHEADCONTENT3"
            Public Const MEASUREHEAD4 As String = "MEASUREHEAD4"
            Public Const MEASUREHEADCONTENT4 As String = "MEASUREHEADCONTENT4"

            Public Const MEASUREFOOT1 As String = "MEASUREFOOT1"
            Public Const MEASUREFOOTCONTENT1 As String = "MEASUREFOOTCONTENT1"
            Public Const MEASUREFOOT2 As String = "MEASUREFOOT2"
            Public Const MEASUREFOOTCONTENT2 As String = "MEASUREFOOTCONTENT2"
            Public Const MEASUREFOOT3 As String = "MEASUREFOOT3"
            Public Const MEASUREFOOTCONTENT3 As String = "MEASUREFOOTCONTENT3"

            Public Const CONTRACTHEAD1 As String = "CONTRACTHEAD1"
            Public Const CONTRACTHEADCONTENT1 As String = "CONTRACTHEADCONTENT1"
            Public Const CONTRACTHEAD2 As String = "CONTRACTHEAD2"
            Public Const CONTRACTHEADCONTENT2 As String = "CONTRACTHEADCONTENT2"
            Public Const CONTRACTHEAD3 As String = "CONTRACTHEAD3"
            Public Const CONTRACTHEADCONTENT3 As String = "CONTRACTHEADCONTENT3"
            Public Const CONTRACTHEAD4 As String = "CONTRACTHEAD4"
            Public Const CONTRACTHEADCONTENT4 As String = "CONTRACTHEADCONTENT4"

            Public Const CONTRACTFOOT1 As String = "CONTRACTFOOT1"
            Public Const CONTRACTFOOTCONTENT1 As String = "CONTRACTFOOTCONTENT1"
            Public Const CONTRACTFOOT2 As String = "CONTRACTFOOT2"
            Public Const CONTRACTFOOTCONTENT2 As String = "CONTRACTFOOTCONTENT2"
            Public Const CONTRACTFOOT3 As String = "CONTRACTFOOT3"
            Public Const CONTRACTFOOTCONTENT3 As String = "CONTRACTFOOTCONTENT3"

            ''' <summary>
            ''' CHANGE1 has five header slots, one more than any other prefix, so a loop bounded at
            ''' four would never reach CHANGE1HEAD5.
            ''' </summary>
            Public Const CHANGE1HEAD1 As String = "CHANGE1HEAD1"
            Public Const CHANGE1HEADCONTENT1 As String = "CHANGE1HEADCONTENT1"
            Public Const CHANGE1HEAD2 As String = "CHANGE1HEAD2"
            Public Const CHANGE1HEADCONTENT2 As String = "CHANGE1HEADCONTENT2"
            Public Const CHANGE1HEAD3 As String = "CHANGE1HEAD3"
            Public Const CHANGE1HEADCONTENT3 As String = "CHANGE1HEADCONTENT3"
            Public Const CHANGE1HEAD4 As String = "CHANGE1HEAD4"
            Public Const CHANGE1HEADCONTENT4 As String = "CHANGE1HEADCONTENT4"
            Public Const CHANGE1HEAD5 As String = "CHANGE1HEAD5"
            Public Const CHANGE1HEADCONTENT5 As String = "CHANGE1HEADCONTENT5"

            Public Const CHANGE1FOOT1 As String = "CHANGE1FOOT1"
            Public Const CHANGE1FOOTCONTENT1 As String = "CHANGE1FOOTCONTENT1"
            Public Const CHANGE1FOOT2 As String = "CHANGE1FOOT2"
            Public Const CHANGE1FOOTCONTENT2 As String = "CHANGE1FOOTCONTENT2"
            Public Const CHANGE1FOOT3 As String = "CHANGE1FOOT3"
            Public Const CHANGE1FOOTCONTENT3 As String = "CHANGE1FOOTCONTENT3"

            Public Const CHANGE2HEAD1 As String = "CHANGE2HEAD1"
            Public Const CHANGE2HEADCONTENT1 As String = "CHANGE2HEADCONTENT1"
            Public Const CHANGE2HEAD2 As String = "CHANGE2HEAD2"
            Public Const CHANGE2HEADCONTENT2 As String = "CHANGE2HEADCONTENT2"
            Public Const CHANGE2HEAD3 As String = "CHANGE2HEAD3"
            Public Const CHANGE2HEADCONTENT3 As String = "CHANGE2HEADCONTENT3"
            Public Const CHANGE2HEAD4 As String = "CHANGE2HEAD4"
            Public Const CHANGE2HEADCONTENT4 As String = "CHANGE2HEADCONTENT4"

            Public Const CHANGE2FOOT1 As String = "CHANGE2FOOT1"
            Public Const CHANGE2FOOTCONTENT1 As String = "CHANGE2FOOTCONTENT1"
            Public Const CHANGE2FOOT2 As String = "CHANGE2FOOT2"
            Public Const CHANGE2FOOTCONTENT2 As String = "CHANGE2FOOTCONTENT2"
            Public Const CHANGE2FOOT3 As String = "CHANGE2FOOT3"
            Public Const CHANGE2FOOTCONTENT3 As String = "CHANGE2FOOTCONTENT3"

            Public Const CLEARHEAD1 As String = "CLEARHEAD1"
            Public Const CLEARHEADCONTENT1 As String = "CLEARHEADCONTENT1"
            Public Const CLEARHEAD2 As String = "CLEARHEAD2"
            Public Const CLEARHEADCONTENT2 As String = "CLEARHEADCONTENT2"
            Public Const CLEARHEAD3 As String = "CLEARHEAD3"
            Public Const CLEARHEADCONTENT3 As String = "CLEARHEADCONTENT3"
            Public Const CLEARHEAD4 As String = "CLEARHEAD4"
            Public Const CLEARHEADCONTENT4 As String = "CLEARHEADCONTENT4"

            Public Const CLEARFOOT1 As String = "CLEARFOOT1"
            Public Const CLEARFOOTCONTENT1 As String = "CLEARFOOTCONTENT1"
            Public Const CLEARFOOT2 As String = "CLEARFOOT2"
            Public Const CLEARFOOTCONTENT2 As String = "CLEARFOOTCONTENT2"
            Public Const CLEARFOOT3 As String = "CLEARFOOT3"
            Public Const CLEARFOOTCONTENT3 As String = "CLEARFOOTCONTENT3"

            ''' <summary>
            ''' OLD1 to OLD3 define only header slots 1 and 2 and footer slots 1 and 3, so a name
            ''' built as prefix &amp; "FOOT" &amp; 2 matches no constant here.
            ''' </summary>
            Public Const OLD1HEAD1 As String = "OLD1HEAD1"
            Public Const OLD1HEADCONTENT1 As String = "OLD1HEADCONTENT1"
            Public Const OLD1HEAD2 As String = "OLD1HEAD2"
            Public Const OLD1HEADCONTENT2 As String = "OLD1HEADCONTENT2"
            Public Const OLD1FOOT1 As String = "OLD1FOOT1"
            Public Const OLD1FOOTCONTENT1 As String = "OLD1FOOTCONTENT1"
            Public Const OLD1FOOT3 As String = "OLD1FOOT3"
            Public Const OLD1FOOTCONTENT3 As String = "OLD1FOOTCONTENT3"

            Public Const OLD2HEAD1 As String = "OLD2HEAD1"
            Public Const OLD2HEADCONTENT1 As String = "OLD2HEADCONTENT1"
            Public Const OLD2HEAD2 As String = "OLD2HEAD2"
            Public Const OLD2HEADCONTENT2 As String = "OLD2HEADCONTENT2"
            Public Const OLD2FOOT1 As String = "OLD2FOOT1"
            Public Const OLD2FOOTCONTENT1 As String = "OLD2FOOTCONTENT1"
            Public Const OLD2FOOT3 As String = "OLD2FOOT3"
            Public Const OLD2FOOTCONTENT3 As String = "OLD2FOOTCONTENT3"


            Public Const OLD3HEAD1 As String = "OLD3HEAD1"
            Public Const OLD3HEADCONTENT1 As String = "OLD3HEADCONTENT1"
            Public Const OLD3HEAD2 As String = "OLD3HEAD2"
            Public Const OLD3HEADCONTENT2 As String = "OLD3HEADCONTENT2"
            Public Const OLD3FOOT1 As String = "OLD3FOOT1"
            Public Const OLD3FOOTCONTENT1 As String = "OLD3FOOTCONTENT1"
            Public Const OLD3FOOT3 As String = "OLD3FOOT3"
            Public Const OLD3FOOTCONTENT3 As String = "OLD3FOOTCONTENT3"
        End Class

        ''' <summary>
        ''' These values are mixed case and differ from their constant names only in case, for
        ''' example PRONAME holds "ProName"; under Option Compare Text an = comparison in this file
        ''' treats the two spellings as equal. PIC stands apart from the setting keys below it.
        ''' </summary>
        Private Class CPicIniField
            Public Const PIC As String = "PIC"
            Public Const PRONAME As String = "ProName"
            Public Const GRAPHNAME As String = "GraphName"
            Public Const DRAWER As String = "Drawer"
            Public Const REVIEW As String = "Review"
            Public Const CHECKER As String = "Checker"
            ''' <summary>
            ''' The Tra, Pre, Cur and Des groups each carry the same Width, Line and Color triple,
            ''' in that order, so all four are set up the same way.
            ''' </summary>
            Public Const TRAWIDTH As String = "TraWidth"
            Public Const TRALINE As String = "TraLine"
            Public Const TRACOLOR As String = "TraColor"

            Public Const PREWIDTH As String = "PreWidth"
            Public Const PRELINE As String = "PreLine"
            Public Const PRECOLOR As String = "PreColor"

            Public Const CURWIDTH As String = "CurWidth"
            Public Const CURLINE As String = "CurLine"
            Public Const CURCOLOR As String = "CurColor"

            Public Const DESWIDTH As String = "DesWidth"
            Public Const DESLINE As String = "DesLine"
            Public Const DESCOLOR As String = "DesColor"

            ''' <summary>
            ''' The four Is keys close the list and have no Width, Line or Color companions.
            ''' </summary>
            Public Const ISGRAPHGRID As String = "IsGraphGrid"
            Public Const ISCUTSPILLLINE As String = "IsCutSpillLine"
            Public Const ISCONSHEIGHT As String = "IsConsHeight"
            Public Const ISCONSAREA As String = "IsConsArea"
        End Class

        ''' <summary>
        ''' 图形设置、报表表头表尾的缺省项；各缺省值写在读取 LanviRio.ini 的调用处。
        ''' </summary>
        Private Class CPicDefaultOption
        End Class

        Private Class CReportDefaultOption
        End Class

        ''' <summary>
        ''' There are ten titles, each paired with the CReportId member of the same name and listed
        ''' in id order. For example, CReportName.CLEAR goes with CReportId.CLEAR = 6 and with the
        ''' CLEAR prefix in CReportIniField.
        ''' </summary>
        Private Class CReportName
            Public Const DIG As String = "挖方工程量表"
            Public Const [FILL] As String = "填方工程量表"
            Public Const MEASURE As String = "复测工程量表"
            Public Const CONTRACT As String = "施工工程量表"
            Public Const CHANGE1 As String = "变更工程量表1"
            Public Const CHANGE2 As String = "变更工程量表2"
            Public Const CLEAR As String = "清表工程量表"
            ''' <summary>
            ''' The three OLD titles differ only in their trailing digit, which is the same digit
            ''' used in the OLD1 to OLD3 key prefixes.
            ''' </summary>
            Public Const OLD1 As String = "原始数据记录表1"
            Public Const OLD2 As String = "原始数据记录表2"
            Public Const OLD3 As String = "原始数据记录表3"
        End Class

        ''' <summary>
        ''' The ids run without gaps from 0 to 9, so they fit zero-based indexes, and an array with
        ''' upper bound OLD3 has a slot for every report. A new report needs the next id, 10, and
        ''' matching entries in CReportName and CReportIniField.
        ''' </summary>
        Private Class CReportId
            Public Const DIG As Integer = 0
            Public Const [FILL] As Integer = 1
            Public Const MEASURE As Integer = 2
            Public Const CONTRACT As Integer = 3
            Public Const CHANGE1 As Integer = 4
            Public Const CHANGE2 As Integer = 5
            Public Const CLEAR As Integer = 6
            Public Const OLD1 As Integer = 7
            Public Const OLD2 As Integer = 8
            Public Const OLD3 As Integer = 9
        End Class

        ''' <summary>
        ''' These are four printed widths, falling from Very_Bold to Fine. The member names match
        ''' TDisplayLineWidth, so a level maps across by name; for example, Mid_Bold is 0.25 in
        ''' print and 2 on screen.
        ''' </summary>
        Private Class CPrintLineWidth
            ''' <summary>
            ''' The F suffix makes each literal a Single. With Option Strict On, a plain 0.5 is a
            ''' Double and cannot convert implicitly to a Single constant.
            ''' </summary>
            Public Const Very_Bold As Single = 0.5F
            Public Const Bold As Single = 0.35F
            Public Const Mid_Bold As Single = 0.25F
            ''' <summary>
            ''' The print scale is not proportional to the display scale. Bold is 0.35, but 3/4 of
            ''' Very_Bold's 0.5 would be 0.375, and Fine is 0.13 rather than 0.125. Converting by
            ''' ratio instead of by level name therefore gives slightly different widths.
            ''' </summary>
            Public Const Fine As Single = 0.13F
        End Class

        ''' <summary>
        ''' The enum is backed by Short, and its values 1 to 4 rise with boldness. No member has the
        ''' value 0, yet an uninitialized variable of this type holds 0, and casting a Short such as
        ''' 5 to the enum succeeds without error.
        ''' </summary>
        Private Enum TDisplayLineWidth As Short
            Very_Bold = 4
            Bold = 3
            Mid_Bold = 2
            Fine = 1
        End Enum

    End Class
End Namespace
