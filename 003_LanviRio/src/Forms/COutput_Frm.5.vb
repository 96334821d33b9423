' Saves and restores this output control's settings in the LanviRio.ini file in the application's
' startup folder. SavePicIni and LoadPicIni are a matched pair over the PIC section: drawing text
' fields, line width and style indexes, pen colours and check boxes go out as strings and come
' back with a default for each key. SaveReportIni writes the shared header and footer text boxes
' into the REPORT section, using a key prefix picked by CboReport's selected index. All three
' methods build the file path the same way, so they read and write one file. They also wrap their
' work in a single Try and show any exception in a message box rather than raising it.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System
Imports LanviRio.ControlCls
Imports DataImportExport.Classes
Imports NorvoVel.LanviRioComponent
Imports NorvoVel.Setup
Namespace Forms
Partial Public Class COutput_Frm
    Inherits System.Windows.Forms.UserControl
#Region "数据定义"
    '打印配置用钢笔
#End Region

#Region "控件"
    ''' <summary>
    ''' Each footer slot is a pair of boxes: txtFootN is saved under a ...FOOTN key and
    ''' txtFootNContent under the matching ...FOOTCONTENTN key, for whichever report CboReport
    ''' selects.
    ''' </summary>
    Friend WithEvents txtFoot3 As System.Windows.Forms.TextBox
    Friend WithEvents txtFoot3Content As System.Windows.Forms.TextBox
    Friend WithEvents txtFoot2 As System.Windows.Forms.TextBox
    Friend WithEvents txtFoot2Content As System.Windows.Forms.TextBox
    Friend WithEvents txtFoot1 As System.Windows.Forms.TextBox
    Friend WithEvents txtFoot1Content As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The fifth header pair is written to the file only when CboReport's index is 4; every other
    ''' report ignores these two boxes.
    ''' </summary>
    Friend WithEvents txtHead5Content As System.Windows.Forms.TextBox
    Friend WithEvents txtHead5 As System.Windows.Forms.TextBox
    Friend WithEvents txtHead4Content As System.Windows.Forms.TextBox
    Friend WithEvents txtHead4 As System.Windows.Forms.TextBox
    Friend WithEvents txtHead3Content As System.Windows.Forms.TextBox
    Friend WithEvents txtHead3 As System.Windows.Forms.TextBox
    Friend WithEvents txtHead2Content As System.Windows.Forms.TextBox
    Friend WithEvents txtHead2 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The header pairs work like the footer pairs: txtHeadN goes to ...HEADN and txtHeadNContent
    ''' to ...HEADCONTENTN, with the prefix set by the selected report.
    ''' </summary>
    Friend WithEvents txtHead1Content As System.Windows.Forms.TextBox
    Friend WithEvents txtHead1 As System.Windows.Forms.TextBox
#End Region

#Region "配置文件"
    ''' <summary>
    ''' Writes the drawing settings to LanviRio.ini in the startup folder, under section PIC. All
    ''' keys share one Try, so an exception on any line stops the rest: keys before it are already
    ''' written, and keys after it keep their old values.
    ''' </summary>
    Public Sub SavePicIni()
        Dim IniFile As New CFileControl
        Dim Iniinfo As New CPicIniField

        Try
            ' A backslash is added only when StartupPath lacks one, so a root folder such as C:\
            ' becomes C:\LanviRio.ini and not C:\\LanviRio.ini. An empty path would make StartLen
            ' - 1 negative, and Substring would throw into the Catch before any key is written.
            IniFile.FileName = System.Windows.Forms.Application.StartupPath
            Dim StartLen As Integer = IniFile.FileName.Length
            If IniFile.FileName.Substring(StartLen - 1, 1) <> "\" Then
                IniFile.FileName += "\"
            End If
            IniFile.FileName += "LanviRio.ini"

            ' Free-text fields are stored as typed. LoadPicIni reads them back with an empty
            ' default, so a missing key clears the box.
            IniFile.SetIniString("PIC", "ProName", txtProName.Text)
            IniFile.SetIniString("PIC", "GraphName", txtGraphName.Text)
            IniFile.SetIniString("PIC", "Drawer", txtDrawer.Text)
            IniFile.SetIniString("PIC", "Review", txtReview.Text)
            IniFile.SetIniString("PIC", "Checker", txtChecker.Text)

            ' Combo boxes are stored by position, not by the width shown. LoadPicIni restores them
            ' by index, so reordering the combo items changes what a saved file means.
            IniFile.SetIniString("PIC", "TraWidth", cboTraWidth.SelectedIndex)
            IniFile.SetIniString("PIC", "TraLine", uclTraLine.SelectedIndex)
            ' ToArgb packs alpha, red, green and blue into one signed 32-bit value, so fully
            ' opaque colours are saved as negative numbers. LoadPicIni turns them back into
            ' colours with Color.FromArgb.
            IniFile.SetIniString("PIC", "TraColor", TraPen.Color.ToArgb)
            IniFile.SetIniString("PIC", "PreWidth", cboPreWidth.SelectedIndex)
            IniFile.SetIniString("PIC", "PreLine", uclPreLine.SelectedIndex)
            IniFile.SetIniString("PIC", "PreColor", PrePen.Color.ToArgb)
            IniFile.SetIniString("PIC", "CurWidth", cboCurWidth.SelectedIndex)
            IniFile.SetIniString("PIC", "CurLine", uclCurLine.SelectedIndex)
            IniFile.SetIniString("PIC", "CurColor", CurPen.Color.ToArgb)
            IniFile.SetIniString("PIC", "DesWidth", cboDesWidth.SelectedIndex)
            IniFile.SetIniString("PIC", "DesLine", uclDesLine.SelectedIndex)
            IniFile.SetIniString("PIC", "DesColor", DesPen.Color.ToArgb)

            ' Check boxes are saved as "1" or "0". LoadPicIni treats only 1 as checked.
            If chkGraphGrid.Checked = True Then
                IniFile.SetIniString("PIC", "IsGraphGrid", "1")
            Else
                IniFile.SetIniString("PIC", "IsGraphGrid", "0")
            End If
            If chkCutSpillLine.Checked = True Then
                IniFile.SetIniString("PIC", "IsCutSpillLine", "1")
            Else
                IniFile.SetIniString("PIC", "IsCutSpillLine", "0")
            End If
            If chkConsHeight.Checked = True Then
                IniFile.SetIniString("PIC", "IsConsHeight", "1")
            Else
                IniFile.SetIniString("PIC", "IsConsHeight", "0")
            End If
            If chkConsArea.Checked = True Then
                IniFile.SetIniString("PIC", "IsConsArea", "1")
            Else
                IniFile.SetIniString("PIC", "IsConsArea", "0")
            End If

        Catch ex As Exception
            MsgBox("frmOutput:SavePicIni" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try

    End Sub
    ''' <summary>
    ''' Reads the same PIC keys that SavePicIni writes, using a default for each key that is absent.
    ''' One Try covers every line, so a value that fails to convert stops loading there: earlier
    ''' controls are already updated, later ones keep their current state, and the three flags at
    ''' the end are not set.
    ''' </summary>
    Private Sub LoadPicIni()
        '装载打印图形的INI文件函数
        Dim IniFile As New CFileControl
        Dim Iniinfo As New CPicIniField
        Dim OptionsInfo As New CPicDefaultOption
        Try
            ' Builds the path exactly as SavePicIni does, so the load side reads the file the save
            ' side wrote.
            IniFile.FileName = System.Windows.Forms.Application.StartupPath
            Dim StartLen As Integer = IniFile.FileName.Length
            If IniFile.FileName.Substring(StartLen - 1, 1) <> "\" Then
                IniFile.FileName += "\"
            End If
            IniFile.FileName += "LanviRio.ini"

            txtProName.Text = IniFile.GetIniString("PIC", "ProName", "")
            txtGraphName.Text = IniFile.GetIniString("PIC", "GraphName", "")
            txtDrawer.Text = IniFile.GetIniString("PIC", "Drawer", "")
            txtReview.Text = IniFile.GetIniString("PIC", "Review", "")
            txtChecker.Text = IniFile.GetIniString("PIC", "Checker", "")
            ' CType throws on text that is not a number. Setting SelectedIndex to an index past
            ' the combo's items also throws. Either error ends loading through the Catch. When the
            ' key is missing, the first three width combos default to index 3 and the Des combo to
            ' index 2.
            cboTraWidth.SelectedIndex = CType(IniFile.GetIniString("PIC", "TraWidth", "3"), Integer)
            uclTraLine.SelectedIndex = CType(IniFile.GetIniString("PIC", "TraLine", "0"), Integer)
            ' The value is parsed as a Long and then narrowed to an Integer for FromArgb, which
            ' Option Strict Off allows. Anything written by ToArgb fits; a hand-edited value
            ' outside the Integer range raises an overflow that the Catch reports.
            TraPen.Color = System.Drawing.Color.FromArgb(CType(IniFile.GetIniString("PIC", "TraColor", "-65536"), Long))
            cboPreWidth.SelectedIndex = CType(IniFile.GetIniString("PIC", "PreWidth", "3"), Integer)
            uclPreLine.SelectedIndex = CType(IniFile.GetIniString("PIC", "PreLine", "0"), Integer)
            PrePen.Color = System.Drawing.Color.FromArgb(CType(IniFile.GetIniString("PIC", "PreColor", "-16744448"), Long))
            cboCurWidth.SelectedIndex = CType(IniFile.GetIniString("PIC", "CurWidth", "3"), Integer)
            uclCurLine.SelectedIndex = CType(IniFile.GetIniString("PIC", "CurLine", "0"), Integer)
            CurPen.Color = System.Drawing.Color.FromArgb(CType(IniFile.GetIniString("PIC", "CurColor", "-16776961"), Long))
            cboDesWidth.SelectedIndex = CType(IniFile.GetIniString("PIC", "DesWidth", "2"), Integer)
            uclDesLine.SelectedIndex = CType(IniFile.GetIniString("PIC", "DesLine", "0"), Integer)
            DesPen.Color = System.Drawing.Color.FromArgb(CType(IniFile.GetIniString("PIC", "DesColor", "-16777216"), Long))

            ' Any stored number other than 1, such as 0 or 2, unchecks the box. When a key is
            ' missing, the grid defaults to off and the other three options default to on.
            If CType(IniFile.GetIniString("PIC", "IsGraphGrid", "0"), Integer) = 1 Then
                chkGraphGrid.Checked = True
            Else
                chkGraphGrid.Checked = False
            End If
            If CType(IniFile.GetIniString("PIC", "IsCutSpillLine", "1"), Integer) = 1 Then
                chkCutSpillLine.Checked = True
            Else
                chkCutSpillLine.Checked = False
            End If
            If CType(IniFile.GetIniString("PIC", "IsConsHeight", "1"), Integer) = 1 Then
                chkConsHeight.Checked = True
            Else
                chkConsHeight.Checked = False
            End If
            If CType(IniFile.GetIniString("PIC", "IsConsArea", "1"), Integer) = 1 Then
                chkConsArea.Checked = True
            Else
                chkConsArea.Checked = False
            End If
            ' Copies three of the check box states into class-level flags after the boxes are set,
            ' so the flags match the file. The grid check box has no such copy here. If any
            ' earlier line threw, these assignments do not run.
            isCutSpillLine = chkCutSpillLine.Checked
            isConsHeightCheck = chkConsHeight.Checked
            isconsAreaCheck = chkConsArea.Checked

        Catch ex As Exception
            MsgBox("frmOutput:LoadPicIni" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub


    ''' <summary>
    ''' Writes the header and footer text boxes into the REPORT section under a key prefix chosen by
    ''' CboReport.SelectedIndex at the moment of the call. The same boxes serve every report, so
    ''' this must run before the selection changes. Otherwise the text of the report the user was
    ''' editing is stored under the newly selected report's keys.
    ''' </summary>
    Public Sub SaveReportIni()
        Dim IniFile As New CFileControl
        Dim ReportIniinfo As New CReportIniField

        Try
            IniFile.FileName = System.Windows.Forms.Application.StartupPath
            Dim StartLen As Integer = IniFile.FileName.Length
            If IniFile.FileName.Substring(StartLen - 1, 1) <> "\" Then
                IniFile.FileName += "\"
            End If
            IniFile.FileName += "LanviRio.ini"

            ' Example: with index 2 selected and txtHead1 holding "Site", the key MEASUREHEAD1 is
            ' set to "Site". An index of -1 (nothing selected) or above 9 matches no case, so
            ' nothing is written and no error is raised.
            Select Case CboReport.SelectedIndex
                Case 0
                    IniFile.SetIniString("REPORT", "DIGHEAD1", txtHead1.Text)
                    IniFile.SetIniString("REPORT", "DIGHEADCONTENT1", txtHead1Content.Text)

                    IniFile.SetIniString("REPORT", "DIGHEAD2", txtHead2.Text)
                    IniFile.SetIniString("REPORT", "DIGHEADCONTENT2", txtHead2Content.Text)

                    IniFile.SetIniString("REPORT", "DIGHEAD3", txtHead3.Text)
                    IniFile.SetIniString("REPORT", "DIGHEADCONTENT3", txtHead3Content.Text)

                    IniFile.SetIniString("REPORT", "DIGHEAD4", txtHead4.Text)
                    IniFile.SetIniString("REPORT", "DIGHEADCONTENT4", txtHead4Content.Text)

                    IniFile.SetIniString("REPORT", "DIGFOOT1", txtFoot1.Text)
                    IniFile.SetIniString("REPORT", "DIGFOOTCONTENT1", txtFoot1Content.Text)

                    IniFile.SetIniString("REPORT", "DIGFOOT2", txtFoot2.Text)
                    IniFile.SetIniString("REPORT", "DIGFOOTCONTENT2", txtFoot2Content.Text)

                    IniFile.SetIniString("REPORT", "DIGFOOT3", txtFoot3.Text)
                    IniFile.SetIniString("REPORT", "DIGFOOTCONTENT3", txtFoot3Content.Text)
                ' Index 1 writes the same eight key pairs as index 0, only under the FILL prefix
                ' instead of DIG.
                Case 1

                    IniFile.SetIniString("REPORT", "FILLHEAD1", txtHead1.Text)
                    IniFile.SetIniString("REPORT", "FILLHEADCONTENT1", txtHead1Content.Text)

                    IniFile.SetIniString("REPORT", "FILLHEAD2", txtHead2.Text)
                    IniFile.SetIniString("REPORT", "FILLHEADCONTENT2", txtHead2Content.Text)

                    IniFile.SetIniString("REPORT", "FILLHEAD3", txtHead3.Text)
                    IniFile.SetIniString("REPORT", "FILLHEADCONTENT3", txtHead3Content.Text)

                    IniFile.SetIniString("REPORT", "FILLHEAD4", txtHead4.Text)
                    IniFile.SetIniString("REPORT", "FILLHEADCONTENT4", txtHead4Content.Text)

                    IniFile.SetIniString("REPORT", "FILLFOOT1", txtFoot1.Text)
                    IniFile.SetIniString("REPORT", "FILLFOOTCONTENT1", txtFoot1Content.Text)

                    IniFile.SetIniString("REPORT", "FILLFOOT2", txtFoot2.Text)
                    IniFile.SetIniString("REPORT", "FILLFOOTCONTENT2", txtFoot2Content.Text)

                    IniFile.SetIniString("REPORT", "FILLFOOT3", txtFoot3.Text)
                    IniFile.SetIniString("REPORT", "FILLFOOTCONTENT3", txtFoot3Content.Text)
                Case 2

                    IniFile.SetIniString("REPORT", "MEASUREHEAD1", txtHead1.Text)
                    IniFile.SetIniString("REPORT", "MEASUREHEADCONTENT1", txtHead1Content.Text)

                    IniFile.SetIniString("REPORT", "MEASUREHEAD2", txtHead2.Text)
                    IniFile.SetIniString("REPORT", "MEASUREHEADCONTENT2", txtHead2Content.Text)

                    IniFile.SetIniString("REPORT", "MEASUREHEAD3", txtHead3.Text)
                    IniFile.SetIniString("REPORT", "MEASUREHEADCONTENT3", txtHead3Content.Text)

                    IniFile.SetIniString("REPORT", "MEASUREHEAD4", txtHead4.Text)
                    IniFile.SetIniString("REPORT", "MEASUREHEADCONTENT4", txtHead4Content.Text)

                    IniFile.SetIniString("REPORT", "MEASUREFOOT1", txtFoot1.Text)
                    IniFile.SetIniString("REPORT", "MEASUREFOOTCONTENT1", txtFoot1Content.Text)

                    IniFile.SetIniString("REPORT", "MEASUREFOOT2", txtFoot2.Text)
                    IniFile.SetIniString("REPORT", "MEASUREFOOTCONTENT2", txtFoot2Content.Text)

                    IniFile.SetIniString("REPORT", "MEASUREFOOT3", txtFoot3.Text)
                    IniFile.SetIniString("REPORT", "MEASUREFOOTCONTENT3", txtFoot3Content.Text)
                Case 3

                    IniFile.SetIniString("REPORT", "CONTRACTHEAD1", txtHead1.Text)
                    IniFile.SetIniString("REPORT", "CONTRACTHEADCONTENT1", txtHead1Content.Text)

                    IniFile.SetIniString("REPORT", "CONTRACTHEAD2", txtHead2.Text)
                    IniFile.SetIniString("REPORT", "CONTRACTHEADCONTENT2", txtHead2Content.Text)

                    IniFile.SetIniString("REPORT", "CONTRACTHEAD3", txtHead3.Text)
                    IniFile.SetIniString("REPORT", "CONTRACTHEADCONTENT3", txtHead3Content.Text)

                    IniFile.SetIniString("REPORT", "CONTRACTHEAD4", txtHead4.Text)
                    IniFile.SetIniString("REPORT", "CONTRACTHEADCONTENT4", txtHead4Content.Text)

                    IniFile.SetIniString("REPORT", "CONTRACTFOOT1", txtFoot1.Text)
                    IniFile.SetIniString("REPORT", "CONTRACTFOOTCONTENT1", txtFoot1Content.Text)

                    IniFile.SetIniString("REPORT", "CONTRACTFOOT2", txtFoot2.Text)
                    IniFile.SetIniString("REPORT", "CONTRACTFOOTCONTENT2", txtFoot2Content.Text)

                    IniFile.SetIniString("REPORT", "CONTRACTFOOT3", txtFoot3.Text)
                    IniFile.SetIniString("REPORT", "CONTRACTFOOTCONTENT3", txtFoot3Content.Text)
                ' Index 4 is the only case that also saves the fifth header pair, giving five
                ' header pairs and three footer pairs.
                Case 4
                    IniFile.SetIniString("REPORT", "CHANGE1HEAD1", txtHead1.Text)
                    IniFile.SetIniString("REPORT", "CHANGE1HEADCONTENT1", txtHead1Content.Text)

                    IniFile.SetIniString("REPORT", "CHANGE1HEAD2", txtHead2.Text)
                    IniFile.SetIniString("REPORT", "CHANGE1HEADCONTENT2", txtHead2Content.Text)

                    IniFile.SetIniString("REPORT", "CHANGE1HEAD3", txtHead3.Text)
                    IniFile.SetIniString("REPORT", "CHANGE1HEADCONTENT3", txtHead3Content.Text)

                    IniFile.SetIniString("REPORT", "CHANGE1HEAD4", txtHead4.Text)
                    IniFile.SetIniString("REPORT", "CHANGE1HEADCONTENT4", txtHead4Content.Text)

                    IniFile.SetIniString("REPORT", "CHANGE1HEAD5", txtHead5.Text)
                    IniFile.SetIniString("REPORT", "CHANGE1HEADCONTENT5", txtHead5Content.Text)

                    IniFile.SetIniString("REPORT", "CHANGE1FOOT1", txtFoot1.Text)
                    IniFile.SetIniString("REPORT", "CHANGE1FOOTCONTENT1", txtFoot1Content.Text)

                    IniFile.SetIniString("REPORT", "CHANGE1FOOT2", txtFoot2.Text)
                    IniFile.SetIniString("REPORT", "CHANGE1FOOTCONTENT2", txtFoot2Content.Text)

                    IniFile.SetIniString("REPORT", "CHANGE1FOOT3", txtFoot3.Text)
                    IniFile.SetIniString("REPORT", "CHANGE1FOOTCONTENT3", txtFoot3Content.Text)
                ' Index 5 shares its CHANGE prefix family with index 4 but writes only four header
                ' pairs, so txtHead5's text is not kept for this report.
                Case 5
                    IniFile.SetIniString("REPORT", "CHANGE2HEAD1", txtHead1.Text)
                    IniFile.SetIniString("REPORT", "CHANGE2HEADCONTENT1", txtHead1Content.Text)

                    IniFile.SetIniString("REPORT", "CHANGE2HEAD2", txtHead2.Text)
                    IniFile.SetIniString("REPORT", "CHANGE2HEADCONTENT2", txtHead2Content.Text)

                    IniFile.SetIniString("REPORT", "CHANGE2HEAD3", txtHead3.Text)
                    IniFile.SetIniString("REPORT", "CHANGE2HEADCONTENT3", txtHead3Content.Text)

                    IniFile.SetIniString("REPORT", "CHANGE2HEAD4", txtHead4.Text)
                    IniFile.SetIniString("REPORT", "CHANGE2HEADCONTENT4", txtHead4Content.Text)

                    IniFile.SetIniString("REPORT", "CHANGE2FOOT1", txtFoot1.Text)
                    IniFile.SetIniString("REPORT", "CHANGE2FOOTCONTENT1", txtFoot1Content.Text)

                    IniFile.SetIniString("REPORT", "CHANGE2FOOT2", txtFoot2.Text)
                    IniFile.SetIniString("REPORT", "CHANGE2FOOTCONTENT2", txtFoot2Content.Text)

                    IniFile.SetIniString("REPORT", "CHANGE2FOOT3", txtFoot3.Text)
                    IniFile.SetIniString("REPORT", "CHANGE2FOOTCONTENT3", txtFoot3Content.Text)
                Case 6
                    IniFile.SetIniString("REPORT", "CLEARHEAD1", txtHead1.Text)
                    IniFile.SetIniString("REPORT", "CLEARHEADCONTENT1", txtHead1Content.Text)

                    IniFile.SetIniString("REPORT", "CLEARHEAD2", txtHead2.Text)
                    IniFile.SetIniString("REPORT", "CLEARHEADCONTENT2", txtHead2Content.Text)

                    IniFile.SetIniString("REPORT", "CLEARHEAD3", txtHead3.Text)
                    IniFile.SetIniString("REPORT", "CLEARHEADCONTENT3", txtHead3Content.Text)

                    IniFile.SetIniString("REPORT", "CLEARHEAD4", txtHead4.Text)
                    IniFile.SetIniString("REPORT", "CLEARHEADCONTENT4", txtHead4Content.Text)

                    IniFile.SetIniString("REPORT", "CLEARFOOT1", txtFoot1.Text)
                    IniFile.SetIniString("REPORT", "CLEARFOOTCONTENT1", txtFoot1Content.Text)

                    IniFile.SetIniString("REPORT", "CLEARFOOT2", txtFoot2.Text)
                    IniFile.SetIniString("REPORT", "CLEARFOOTCONTENT2", txtFoot2Content.Text)

                    IniFile.SetIniString("REPORT", "CLEARFOOT3", txtFoot3.Text)
                    IniFile.SetIniString("REPORT", "CLEARFOOTCONTENT3", txtFoot3Content.Text)
                ' Indexes 7 to 9 save only header pairs 1 and 2 and footer pairs 1 and 3. Whatever
                ' is in the third and fourth header boxes and the second footer boxes is not
                ' written for these reports.
                Case 7
                    IniFile.SetIniString("REPORT", "OLD1HEAD1", txtHead1.Text)
                    IniFile.SetIniString("REPORT", "OLD1HEADCONTENT1", txtHead1Content.Text)

                    IniFile.SetIniString("REPORT", "OLD1HEAD2", txtHead2.Text)
                    IniFile.SetIniString("REPORT", "OLD1HEADCONTENT2", txtHead2Content.Text)

                    IniFile.SetIniString("REPORT", "OLD1FOOT1", txtFoot1.Text)
                    IniFile.SetIniString("REPORT", "OLD1FOOTCONTENT1", txtFoot1Content.Text)

                    IniFile.SetIniString("REPORT", "OLD1FOOT3", txtFoot3.Text)
                    IniFile.SetIniString("REPORT", "OLD1FOOTCONTENT3", txtFoot3Content.Text)
                Case 8
                    IniFile.SetIniString("REPORT", "OLD2HEAD1", txtHead1.Text)
                    IniFile.SetIniString("REPORT", "OLD2HEADCONTENT1", txtHead1Content.Text)

                    IniFile.SetIniString("REPORT", "OLD2HEAD2", txtHead2.Text)
                    IniFile.SetIniString("REPORT", "OLD2HEADCONTENT2", txtHead2Content.Text)

                    IniFile.SetIniString("REPORT", "OLD2FOOT1", txtFoot1.Text)
                    IniFile.SetIniString("REPORT", "OLD2FOOTCONTENT1", txtFoot1Content.Text)

                    IniFile.SetIniString("REPORT", "OLD2FOOT3", txtFoot3.Text)
                    IniFile.SetIniString("REPORT", "OLD2FOOTCONTENT3", txtFoot3Content.Text)
                Case 9
                    IniFile.SetIniString("REPORT", "OLD3HEAD1", txtHead1.Text)
                    IniFile.SetIniString("REPORT", "OLD3HEADCONTENT1", txtHead1Content.Text)

                    IniFile.SetIniString("REPORT", "OLD3HEAD2", txtHead2.Text)
                    IniFile.SetIniString("REPORT", "OLD3HEADCONTENT2", txtHead2Content.Text)

                    IniFile.SetIniString("REPORT", "OLD3FOOT1", txtFoot1.Text)
                    IniFile.SetIniString("REPORT", "OLD3FOOTCONTENT1", txtFoot1Content.Text)

                    IniFile.SetIniString("REPORT", "OLD3FOOT3", txtFoot3.Text)
                    IniFile.SetIniString("REPORT", "OLD3FOOTCONTENT3", txtFoot3Content.Text)
            End Select

        Catch ex As Exception
            ' Any exception from building the path or from SetIniString lands here. Keys for the
            ' selected report that were written before the failure stay in the file, while later
            ' keys keep their old values.
            MsgBox("frmOutput:SaveReportIni" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try

    End Sub

#End Region

End Class
End Namespace
