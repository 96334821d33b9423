' Keeps two point grids, the ground line (dgGLinePoints, guarded by dtbTra) and the design line
' (dgDLinePoints, guarded by dtbDes), in step with the ucPaint transect drawing and with the
' current peg objCurrPeg. Initial fills the peg list for the current sub-contract or blanks the
' view through InitialInterface. Clicking or dragging a point in ucPaint selects the matching grid
' row, and a drag also writes the new coordinates back into the peg and regenerates the design
' line through CDesCalc. ClickDgdType records which grid is active and decides which Leave handler
' commits edits. intGRowNum and intDRowNum track each grid's current row for UpdatePoint and
' keyboard navigation.
Option Compare Text
Option Strict Off
#Region " Imports "
Imports LanviRio.Entity

Imports LanviRio.Common
Imports LanviRio.BLL
Imports LanviRio.Entity.Entity
Imports LanviRio.Main.modMain
Imports LanviRio.ControlCls.CtlConstant
Imports LanviRio.ControlCls
Imports LanviRio.Common.CCommon
Imports System.Math
Imports NorvoVel.LanviRioComponent.CDataType
Imports NorvoVel.LanviRioComponent
Imports LanviRio.BLL.CDesCalc
#End Region

Namespace Forms
Partial Public Class CDLineDesign_Frm
   Inherits System.Windows.Forms.UserControl


#Region " Windows 窗体设计器生成的代码 "

#End Region

#Region "GLine Interface Operations"
   ''' <summary>
   ''' Commits a pending ground-grid cell edit when focus leaves the grid. EndEdit with shouldAbort
   ''' False keeps the typed value, UpdatePoint then writes that row back, and the current row is
   ''' restored afterwards. Any exception is swallowed.
   ''' </summary>
   Private Sub dgGLinePoints_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgGLinePoints.Leave
      Dim clmTemp As DataGridColumnStyle
      Try
         ' Skipped when the design grid is the active one, so that only the grid the user last
         ' worked in pushes its edit, and also skipped when there are no ground rows to commit.
         If ClickDgdType = TClickDgdType.DPOINTS_DGD Or dtbTra.Rows.Count = 0 Then Exit Sub

         intGRowNum = Me.dgGLinePoints.CurrentCell.RowNumber
         clmTemp = Me.dgGLinePoints.TableStyles(0).GridColumnStyles(Me.dgGLinePoints.CurrentCell.ColumnNumber)
         Me.dgGLinePoints.EndEdit(clmTemp, intGRowNum, False)
         UpdatePoint(intGRowNum)
         Me.dgGLinePoints.CurrentRowIndex = intGRowNum
      Catch
      End Try
   End Sub
#End Region

#Region "General Operations"
   ''' <summary>
   ''' Maps the selected parameter tab's name to a design-parameter type. Option Compare Text makes
   ''' these name comparisons case-insensitive. If no name matches, or SelectedTab access throws,
   ''' the enum's default value is returned.
   ''' </summary>
   Private Function GetCurrDesParaType() As TDesParaType
      Try
         If tabDParaItem.SelectedTab.Name = "tabSurface" Then
            GetCurrDesParaType = TDesParaType.DES_SURFACE
         ElseIf tabDParaItem.SelectedTab.Name = "tabSideSlope" Then
            GetCurrDesParaType = TDesParaType.DES_SIDESLOPE
         ElseIf tabDParaItem.SelectedTab.Name.ToString = "tabStructureLayer" Then
            GetCurrDesParaType = TDesParaType.DES_STRUCTURELAYER
         ElseIf tabDParaItem.SelectedTab.Name.ToString = "tabSideChimb" Then
            GetCurrDesParaType = TDesParaType.DES_SIDECHIMB
         ElseIf tabDParaItem.SelectedTab.Name.ToString = "tabDrain" Then
            GetCurrDesParaType = TDesParaType.DES_DRAIN
         ElseIf tabDParaItem.SelectedTab.Name.ToString = "tabCatchWater" Then
            GetCurrDesParaType = TDesParaType.DES_CATCHWATER
         ElseIf tabDParaItem.SelectedTab.Name.ToString = "tabKeepOutWall" Then
            GetCurrDesParaType = TDesParaType.DES_KEEPOUTDUSTWALL
         End If
      Catch
      End Try
   End Function
   ''' <summary>
   ''' Builds the screen for the current contract: layout, road-surface input by contract type, the
   ''' road template, then the peg list. Pegs are set up only when a sub-contract is selected and it
   ''' has pegs; otherwise everything is cleared.
   ''' </summary>
   Public Sub Initial()
      ' Lets pending window messages run before the layout is recalculated.
      System.Windows.Forms.Application.DoEvents()
      isAutoScale = True
      Call ReFormLayout()
      intCurrContractType = gobjOperator.MixContracts.GetById(gobjOperator.CurContractId).ContractType
      Call SetRoadSurfaceInput(CStr(intCurrContractType))
      Call BindRoadTemplate()
      ' Detached while BindPegList fills lstPegs so that filling the list does not fire the
      ' selection handler. It is attached again as the last step.
      RemoveHandler Me.lstPegs.SelectedIndexChanged, AddressOf lstPegs_SelectedIndexChanged
      If gobjOperator.CurSubContractId >= 0 Then
         Call BindPegList(Me.lstPegs, gobjSubContract)
         If gobjSubContract.TraPegs.Count > 0 Then
            intCurrDesParaType = GetCurrDesParaType()
            Dim j As Integer
            For j = 0 To gobjSubContract.TraPegs.TraPegs.Length - 1
               gobjSubContract.TraPegs.TraPegs(j).ContractType = intCurrContractType
            Next
            Me.isSingleSelect = True
            SetCurrPegAndCurrPegs()
            SetAllButtonState(True)
            Call InitialTraPeg()

            ' On the structure-layer tab the tab and its buttons are disabled for RAILROAD and
            ' enabled for ROAD. Any other contract type leaves both unchanged.
            If tabDParaItem.SelectedTab.Name.ToString = "tabStructureLayer" Then

               If intCurrContractType = TProjectType.RAILROAD Then
                  tabStructureLayer.Enabled = False
                  SetButtonState(False)
               ElseIf intCurrContractType = TProjectType.ROAD Then
                  tabStructureLayer.Enabled = True
                  SetButtonState(True)
               End If
            Else
               SetButtonState(True)
            End If
         Else
            InitialInterface()
         End If
      Else
         InitialInterface()
      End If
      AddHandler Me.lstPegs.SelectedIndexChanged, AddressOf lstPegs_SelectedIndexChanged
   End Sub
   ''' <summary>
   ''' Returns the control to an empty state: no current peg, empty tables and drawing, all seven
   ''' design-parameter kinds cleared, captions reset to "ground elevation:" and "design
   ''' elevation:", and both toolbars disabled.
   ''' </summary>
   Private Sub InitialInterface()
      Try
         objCurrPeg = Nothing
         objCurrPegs.Clear()
         dtbTra.Clear()
         dtbDes.Clear()
         dtbArea.Clear()
         ucPaint.ClearTransectLines()

         Me.ClearDesPara(TDesParaType.DES_SURFACE)
         Me.ClearDesPara(TDesParaType.DES_STRUCTURELAYER)
         Me.ClearDesPara(TDesParaType.DES_SIDESLOPE)
         Me.ClearDesPara(TDesParaType.DES_SIDECHIMB)
         Me.ClearDesPara(TDesParaType.DES_KEEPOUTDUSTWALL)
         Me.ClearDesPara(TDesParaType.DES_DRAIN)
         Me.ClearDesPara(TDesParaType.DES_CATCHWATER)

         Me.dgGLinePoints.CaptionText = "地面高程："
         Me.dgDLinePoints.CaptionText = "设计高程："
         SetAllButtonState(False)
      Catch
      End Try
   End Sub
   Private Sub SetAllButtonState(ByVal pIsTrue As Boolean)
      Try
         Me.tbrPointButtons.Enabled = pIsTrue
         Me.tbrDesPara.Enabled = pIsTrue
      Catch
      End Try
   End Sub
   Private Sub CDLineDesign_Frm_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Validated
   End Sub
   Private Sub ucPaint_PointSelected(ByVal Point As NorvoVel.LanviRioComponent.CDataType.TTransectPoint) Handles ucPaint.PointSelected
      Try
         Select Case Point.OfLineID
            Case 0
               Call SetButtonState(objCurrPeg, TClickDgdType.GPOINTS_DGD)
               Call SetGLineDgdBK()
               Me.dgGLinePoints.CurrentRowIndex = Point.PointID

               intGRowNum = Point.PointID
               Me.UnSelectAll(Me.dgDLinePoints)
               Me.UnSelectAll(Me.dgGLinePoints)
               Me.dgGLinePoints.Select(Point.PointID)
               ucPaint.CurLineNo = 0
            Case CLineNo.LINE_DES
               Call SetButtonState(objCurrPeg, TClickDgdType.DPOINTS_DGD)
               Call SetDLineDgdBK()
               Me.dgDLinePoints.CurrentRowIndex = Point.PointID

               intDRowNum = Point.PointID
               Me.UnSelectAll(Me.dgGLinePoints)
               Me.UnSelectAll(Me.dgDLinePoints)
               Me.dgDLinePoints.Select(Point.PointID)
               ucPaint.CurLineNo = CLineNo.LINE_DES

         End Select
      Catch
      End Try
   End Sub
   ''' <summary>
   ''' Applies a point dragged in the drawing: X goes to WidthToZero and Y goes to AbHeight of the
   ''' same PointID. The line's points are then refreshed in HEIGHT_AB mode against TraHeight
   ''' (ground) or DesHeight (design) before the line is saved.
   ''' </summary>
   Private Sub ucPaint_PointMoved(ByVal Point As NorvoVel.LanviRioComponent.CDataType.TTransectPoint) Handles ucPaint.PointMoved

      Dim objPegCal As New CPegCalControl
      Dim blnHasRaise As Boolean
      Try
         Select Case Point.OfLineID
            ' Surface and wall lines are only updated and saved. No design line is regenerated,
            ' and the grids are not reloaded.
            Case CLineNo.LINE_SURFACE
               '设置路基面宽度
               objCurrPeg.SurfaceLine.DesPoints(Point.PointID).WidthToZero = Point.X
               objCurrPeg.SurfaceLine.DesPoints(Point.PointID).AbHeight = Point.Y
               Call RefreshLinePoints(objCurrPeg.SurfaceLine.DesPoints, objCurrPeg.TraHeight, THeightMode.HEIGHT_AB, True)
               objCurrPeg.SurfaceLine.SaveDesLine()
            Case CLineNo.LINE_LEFTWALL
               objCurrPeg.LeftWallLine.DesPoints(Point.PointID).WidthToZero = Point.X
               objCurrPeg.LeftWallLine.DesPoints(Point.PointID).AbHeight = Point.Y
               Call RefreshLinePoints(objCurrPeg.LeftWallLine.DesPoints, objCurrPeg.TraHeight, THeightMode.HEIGHT_AB, True)
               objCurrPeg.LeftWallLine.SaveDesLine()
            Case CLineNo.LINE_RIGHTWALL
               objCurrPeg.RightWallLine.DesPoints(Point.PointID).WidthToZero = Point.X
               objCurrPeg.RightWallLine.DesPoints(Point.PointID).AbHeight = Point.Y
               Call RefreshLinePoints(objCurrPeg.RightWallLine.DesPoints, objCurrPeg.TraHeight, THeightMode.HEIGHT_AB, True)
               objCurrPeg.RightWallLine.SaveDesLine()
            ' Ground point moved. With valid design parameters, all design lines are deleted and
            ' rebuilt from the parameters. Otherwise they are rebuilt from the existing line data.
            Case 0
               If objCurrPeg.ExistDesPara And objCurrPeg.ValidDesPara Then

                  objCurrPeg.TraLine.TraPoints(Point.PointID).WidthToZero = Point.X
                  objCurrPeg.TraLine.TraPoints(Point.PointID).AbHeight = Point.Y
                  Call RefreshLinePoints(objCurrPeg.TraLine.TraPoints, objCurrPeg.TraHeight, THeightMode.HEIGHT_AB)
                  objCurrPeg.TraLine.SaveTraLine(True)
                  objCurrPeg.DeleteAllDesLine(True)

                  ' CDesCalc.TraPeg is assigned just before each Raise call, so the calculation
                  ' works on the peg being edited.
                  CDesCalc.TraPeg = objCurrPeg
                  blnHasRaise = CDesCalc.RaiseDesLineByPara(Me.ExtendType, False)
                  ' Only on a successful raise are both lines refreshed and saved, the area
                  ' recalculated, the drawing rebound, the area shown and the grids reloaded.
                  If blnHasRaise Then
                     Call RefreshLinePoints(objCurrPeg.TraLine.TraPoints, objCurrPeg.TraHeight, THeightMode.HEIGHT_AB)
                     objCurrPeg.TraLine.SaveTraLine(True)
                     Call RefreshLinePoints(objCurrPeg.DesLine.DesPoints, objCurrPeg.DesHeight, THeightMode.HEIGHT_AB, True)
                     objCurrPeg.SaveAllDesLine()
                     Call CalcArea()
                     Call BindPointToPalette(False)
                     Call ShowArea(objCurrPeg)
                     Call InitialPoints(TClickDgdType.GPOINTS_DGD)
                     Call InitialPoints(TClickDgdType.DPOINTS_DGD)
                  End If

                  ' The ground grid and the drawing are reselected on the moved point whether or
                  ' not the raise succeeded.
                  intGRowNum = Point.PointID
                  Me.dgGLinePoints.CurrentRowIndex = Point.PointID
                  Me.dgGLinePoints.Select(Point.PointID)
                  ucPaint.CurLineNo = 0
               Else
                  objCurrPeg.TraLine.TraPoints(Point.PointID).WidthToZero = Point.X
                  objCurrPeg.TraLine.TraPoints(Point.PointID).AbHeight = Point.Y
                  Call RefreshLinePoints(objCurrPeg.TraLine.TraPoints, objCurrPeg.TraHeight, THeightMode.HEIGHT_AB)
                  objCurrPeg.TraLine.SaveTraLine(True)

                  CDesCalc.TraPeg = objCurrPeg
                  blnHasRaise = CDesCalc.RaiseDesLineByData(Me.ExtendType)

                  If blnHasRaise Then
                     Call RefreshLinePoints(objCurrPeg.TraLine.TraPoints, objCurrPeg.TraHeight, THeightMode.HEIGHT_AB)
                     objCurrPeg.TraLine.SaveTraLine(True)
                     Call RefreshLinePoints(objCurrPeg.DesLine.DesPoints, objCurrPeg.DesHeight, THeightMode.HEIGHT_AB, True)
                     objCurrPeg.SaveAllDesLine()
                     Call CalcArea()
                     Call BindPointToPalette(False)
                     Call ShowArea(objCurrPeg)
                     Call InitialPoints(TClickDgdType.DPOINTS_DGD)
                  End If
                  ' In this data-based branch the ground grid is reloaded even when the raise
                  ' fails. The parameter branch above reloads it only on success.
                  Call InitialPoints(TClickDgdType.GPOINTS_DGD)
                  intGRowNum = Point.PointID
                  Me.dgGLinePoints.CurrentRowIndex = Point.PointID
                  Me.dgGLinePoints.Select(Point.PointID)
                  ucPaint.CurLineNo = 0
               End If
            ' Design point moved. The point is saved, and the active grid and the drawing are
            ' refreshed at once. The design line is then regenerated as for a ground drag, from
            ' parameters or from data.
            Case CLineNo.LINE_DES
               objCurrPeg.DesLine.DesPoints(Point.PointID).WidthToZero = Point.X
               objCurrPeg.DesLine.DesPoints(Point.PointID).AbHeight = Point.Y
               Call RefreshLinePoints(objCurrPeg.DesLine.DesPoints, objCurrPeg.DesHeight, THeightMode.HEIGHT_AB, True)
               objCurrPeg.DesLine.SaveDesLine(True)

               Call InitialPoints(Me.ClickDgdType)
               Call BindPointToPalette(False)
               intDRowNum = Point.PointID
               Me.dgDLinePoints.CurrentRowIndex = Point.PointID
               Me.dgDLinePoints.Select(Point.PointID)
               ucPaint.CurLineNo = CLineNo.LINE_DES
               If objCurrPeg.ExistDesPara And objCurrPeg.ValidDesPara Then
                  Call objCurrPeg.DeleteAllDesLine(True)

                  CDesCalc.TraPeg = objCurrPeg
                  blnHasRaise = CDesCalc.RaiseDesLineByPara(Me.ExtendType, False)

                  If blnHasRaise Then
                     Call RefreshLinePoints(objCurrPeg.TraLine.TraPoints, objCurrPeg.TraHeight, THeightMode.HEIGHT_AB)
                     objCurrPeg.TraLine.SaveTraLine(True)
                     Call RefreshLinePoints(objCurrPeg.DesLine.DesPoints, objCurrPeg.DesHeight, THeightMode.HEIGHT_AB, True)

                     objCurrPeg.SaveAllDesLine()

                     Call CalcArea()

                     Call BindPointToPalette(False)
                     Call ShowArea(objCurrPeg)
                     Call InitialPoints(TClickDgdType.GPOINTS_DGD)
                     Call InitialPoints(TClickDgdType.DPOINTS_DGD)
                  End If
               Else
                  CDesCalc.TraPeg = objCurrPeg
                  blnHasRaise = CDesCalc.RaiseDesLineByData(Me.ExtendType)

                  If blnHasRaise Then
                     ' Unlike the parameter branch, the ground line is not refreshed or re-saved
                     ' here before the design lines are saved.
                     objCurrPeg.SaveAllDesLine()

                     Call CalcArea()
                     Call BindPointToPalette(False)
                     Call ShowArea(objCurrPeg)
                     Call InitialPoints(TClickDgdType.DPOINTS_DGD)
                  End If
                  Call InitialPoints(TClickDgdType.GPOINTS_DGD)
               End If
         End Select
      Catch
      End Try
   End Sub

   ''' <summary>
   ''' Marks the ground grid as active. Its caption takes ClickDgdColor, the other caption turns
   ''' gray, and ClickDgdType is set, which the Leave handlers and MouseDown use.
   ''' </summary>
   Private Sub SetGLineDgdBK()
      Try
         Me.dgGLinePoints.CaptionBackColor = ClickDgdColor
         Me.dgDLinePoints.CaptionBackColor = Color.Gray
         ClickDgdType = TClickDgdType.GPOINTS_DGD
      Catch
      End Try
   End Sub
   ''' <summary>
   ''' Marks the design grid as active, the mirror of SetGLineDgdBK.
   ''' </summary>
   Private Sub SetDLineDgdBK()
      Try
         Me.dgGLinePoints.CaptionBackColor = Color.Gray
         Me.dgDLinePoints.CaptionBackColor = ClickDgdColor
         ClickDgdType = TClickDgdType.DPOINTS_DGD
      Catch
      End Try
   End Sub
#End Region

#Region "DGL Event"

   ''' <summary>
   ''' Flags unsaved edits. This handler has no Handles clause, so it runs only once attached with
   ''' AddHandler; the same holds for the three handlers below.
   ''' </summary>
   Private Sub dtbTra_RowChanged(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)
      isValueChanged = True

   End Sub
   Private Sub dtbTra_ColumnChanged(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs)
      isValueChanged = True
   End Sub

   ''' <summary>
   ''' Moving to another design cell first commits the row stored in intDRowNum, which still holds
   ''' the previous row. It then records the new row, its point number in strRowNo, and highlights
   ''' that point in the drawing.
   ''' </summary>
   Private Sub dgDLinePoints_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgDLinePoints.CurrentCellChanged
      Try
         If dtbDes.Rows.Count = 0 Then Exit Sub
         Dim rowNum As Integer
         rowNum = Me.dgDLinePoints.CurrentCell.RowNumber
         UpdatePoint(intDRowNum)
         ' Clamps a row past the end back to the last row. For example, with 5 rows a move to row
         ' 5 is reset to row 4 in the same column.
         If rowNum > dtbDes.Rows.Count - 1 Then
            Me.dgDLinePoints.CurrentCell = New DataGridCell(dtbDes.Rows.Count - 1, Me.dgDLinePoints.CurrentCell.ColumnNumber)
            rowNum = dtbDes.Rows.Count - 1
         End If
         intDRowNum = rowNum
         strRowNo = dtbDes.Rows(rowNum).Item("pointno")
         Me.dgDLinePoints.CurrentRowIndex = rowNum
         ucPaint.SelectPoint(CLineNo.LINE_DES, Me.dgDLinePoints.CurrentRowIndex)
      Catch
      End Try
   End Sub
   ''' <summary>
   ''' Design-grid twin of dgGLinePoints_Leave. It is skipped when the ground grid is active or
   ''' dtbDes is empty.
   ''' </summary>
   Private Sub dgDLinePoints_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgDLinePoints.Leave
      Dim clmTemp As DataGridColumnStyle
      Try
         If ClickDgdType = TClickDgdType.GPOINTS_DGD Or dtbDes.Rows.Count = 0 Then Exit Sub
         intDRowNum = Me.dgDLinePoints.CurrentCell.RowNumber
         clmTemp = Me.dgDLinePoints.TableStyles(0).GridColumnStyles(Me.dgDLinePoints.CurrentCell.ColumnNumber)
         Me.dgDLinePoints.EndEdit(clmTemp, intDRowNum, False)
         UpdatePoint(intDRowNum)
         Me.dgDLinePoints.CurrentRowIndex = intDRowNum
      Catch
      End Try
   End Sub
   Private Sub dtbDes_RowChanged(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)
      isValueChanged = True

   End Sub
   Private Sub dtbDes_ColumnChanged(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs)
      isValueChanged = True
   End Sub
   ''' <summary>
   ''' Clears the selection of every row. The grid's DataSource must be a DataTable, otherwise CType
   ''' throws, and there is no Try here.
   ''' </summary>
   Private Sub UnSelectAll(ByRef pDataGrid As MyDataGrid)
      Dim i As Integer
      For i = 0 To CType(pDataGrid.DataSource, DataTable).Rows.Count - 1
         pDataGrid.UnSelect(i)

      Next
   End Sub
   '该过程用于给dgd设置正确得 Current Postion
   Private Sub SetCellCurrentPos(ByRef pDataGrid As MyDataGrid, _
                                   ByVal pCol1 As Integer, _
                                   ByVal pCol2 As Integer, _
                                   ByVal pCurrRow As Integer, _
                                   ByVal pCurrCol As Integer)
      ' Handles Return or Tab between a grid's two editable columns. From pCol1 the cursor goes to
      ' pCol2 on the same row. From pCol2 it goes to pCol1 on the next row, or, on the last row,
      ' the row is committed and AddPoint appends a new one. For example, with pCol1=1, pCol2=2
      ' and 10 rows: (3,1) goes to (3,2), (3,2) goes to (4,1), and (9,2) adds a point. Any other
      ' column does nothing.
      Try
         If pCurrCol = pCol1 Then
            pDataGrid.CurrentCell = New DataGridCell(pCurrRow, pCol2)
         ElseIf pCurrCol = pCol2 Then
            If pCurrRow = CType(pDataGrid.DataSource, DataTable).Rows.Count - 1 Then
               pDataGrid.Select(pDataGrid.CurrentRowIndex)
               Call UpdatePoint(pDataGrid.CurrentRowIndex)
               Call AddPoint()
            Else
               pDataGrid.CurrentCell = New DataGridCell(pCurrRow + 1, pCol1)
            End If
         End If
      Catch
      End Try
   End Sub
   ''' <summary>
   ''' Keyboard navigation shared by both grids. The editable column pair depends on HeightMode: 1/2
   ''' for HEIGHT_AB, 1/3 for HEIGHT_TO_ZERO, 4/5 for HEIGHT_TO_PRE.
   ''' </summary>
   Private Sub DgdEnterPress(ByRef pDataGrid As MyDataGrid, ByRef pRow As Integer, ByVal keyData As System.Windows.Forms.Keys)
      Dim CurrCol As Integer
      Dim CurrRow As Integer
      With pDataGrid.CurrentCell
         CurrRow = .RowNumber
         CurrCol = .ColumnNumber
      End With

      Select Case keyData
         Case Keys.Return, Keys.Tab
            Select Case HeightMode
               Case THeightMode.HEIGHT_AB
                  SetCellCurrentPos(pDataGrid, 1, 2, CurrRow, CurrCol)
               Case THeightMode.HEIGHT_TO_ZERO
                  SetCellCurrentPos(pDataGrid, 1, 3, CurrRow, CurrCol)
               Case THeightMode.HEIGHT_TO_PRE
                  SetCellCurrentPos(pDataGrid, 4, 5, CurrRow, CurrCol)
            End Select
         ' Delete is accepted but does nothing here.
         Case Keys.Delete
         ' Left and Right only jump within the editable pair. For example, in HEIGHT_TO_PRE, Left
         ' from column 5 goes to column 4, and from any other column it stays put.
         Case Keys.Left
            Select Case HeightMode
               Case THeightMode.HEIGHT_AB
                  If CurrCol = 2 Then pDataGrid.CurrentCell = New DataGridCell(CurrRow, 1)
               Case THeightMode.HEIGHT_TO_ZERO
                  If CurrCol = 3 Then pDataGrid.CurrentCell = New DataGridCell(CurrRow, 1)
               Case THeightMode.HEIGHT_TO_PRE
                  If CurrCol = 5 Then pDataGrid.CurrentCell = New DataGridCell(CurrRow, 4)
            End Select

         Case Keys.Right
            Select Case HeightMode
               Case THeightMode.HEIGHT_AB
                  If CurrCol = 1 Then pDataGrid.CurrentCell = New DataGridCell(CurrRow, 2)
               Case THeightMode.HEIGHT_TO_ZERO
                  If CurrCol = 1 Then pDataGrid.CurrentCell = New DataGridCell(CurrRow, 3)
               Case THeightMode.HEIGHT_TO_PRE
                  If CurrCol = 4 Then pDataGrid.CurrentCell = New DataGridCell(CurrRow, 5)
            End Select
         ' Up and Down stop at the first and last rows rather than wrapping.
         Case Keys.Up
            If CurrRow > 0 Then pDataGrid.CurrentCell = New DataGridCell(CurrRow - 1, CurrCol)
         Case Keys.Down
            If CurrRow < CType(pDataGrid.DataSource, DataTable).Rows.Count - 1 Then pDataGrid.CurrentCell = New DataGridCell(CurrRow + 1, CurrCol)
      End Select
      ' The final row is written back through ByRef pRow, so the caller's intGRowNum or intDRowNum
      ' follows the cursor. The selection is then cleared.
      pRow = pDataGrid.CurrentCell.RowNumber
      pDataGrid.CurrentRowIndex = pDataGrid.CurrentCell.RowNumber
      Call UnSelectAll(pDataGrid)
   End Sub
   ''' <summary>
   ''' Passes intGRowNum by reference so that DgdEnterPress updates the ground grid's tracked row.
   ''' </summary>
   Private Sub dgGLinePoints_EnterPress(ByVal keyData As System.Windows.Forms.Keys) Handles dgGLinePoints.EnterPress
      Call DgdEnterPress(Me.dgGLinePoints, intGRowNum, keyData)
   End Sub
   Private Sub dgDLinePoints_EnterPress(ByVal keyData As System.Windows.Forms.Keys) Handles dgDLinePoints.EnterPress
      Call DgdEnterPress(Me.dgDLinePoints, intDRowNum, keyData)
   End Sub
   ''' <summary>
   ''' Clicking a grid makes it the active one, clears the other grid's selection and updates the
   ''' buttons for the current peg.
   ''' </summary>
   Private Sub dgGLinePoints_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgGLinePoints.MouseDown
      Call UnSelectAll(Me.dgDLinePoints)
      Call SetGLineDgdBK()
      Call SetButtonState(objCurrPeg, ClickDgdType)
   End Sub
   Private Sub dgDLinePoints_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgDLinePoints.MouseDown
      Call UnSelectAll(Me.dgGLinePoints)
      Call SetDLineDgdBK()
      Call SetButtonState(objCurrPeg, ClickDgdType)
   End Sub


#End Region


End Class
End Namespace
