''' <summary>
''' This form adds, edits, deletes and prints pier data, sketches one pier at the chosen angle of
''' attack, and plots the bridge cross-section with its piers.
''' </summary>
Public Class frmBridgePiers
    ''' <summary>
    ''' Holds "DISPLAY", "ADDNEW" or "EDIT" once SetMode has run. Until then it is "", and
    ''' DisplayCurrentRow will not fill the input controls.
    ''' </summary>
    Private msEditState As String = ""
    ''' <summary>
    ''' Set when editing starts. It is -1 when no row was selected, and in that case the mode is not
    ''' changed.
    ''' </summary>
    Private SelectedEditRow As Integer

    Private mAngleOfAttack As Integer
    Public HasPlotDone As Boolean

    Private PlotcBridgeXSec As cBridgeXSection

    Private ResizingForm As Boolean

    Public Sub ShowTheForm()
        Me.Show()
    End Sub

    ''' <summary>
    ''' Cancelling the close keeps this instance and its edit state, plot state and data alive, so
    ''' ShowTheForm can show it again.
    ''' </summary>
    Private Sub frmBridgePiers_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'THIS ALLOWS THIS FORM NOT TO BE CLOSED BY THE USER AND INSTEAD BE HIDDEN.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Index 0 commits the add or edit and Index 1 cancels it. Any other value does nothing. If
    ''' validation fails, the form stays in add or edit mode so the user can correct the entries.
    ''' </summary>
    Public Sub DoneAddEditPier(ByVal Index As Integer)

    On Error GoTo ERRORHANDLER

        'INDEX=0 IF THE USER HAS FINISHED AN ADD OR EDIT
        'INDEX=1 IF THE USER CANCEL AN ADD OR EDIT
        If Index = 0 Then
            If DataIsOK() = False Then Exit Sub

            If msEditState = "ADDNEW" Then
                ' Pier types are stored 1-based. DataIsOK has already rejected SelectedIndex = -1,
                ' so the stored type is at least 1.
                Piers.AddAPier(txtStation.Text, txtTOPElev.Text, cmboPierType.SelectedIndex + 1, txtPierWidth.Text, txtPierLength.Text)
                SetMode("DISPLAY")
                UpdateThePierGrid()
            End If

            If msEditState = "EDIT" Then
                'THE PIER INFO IS STORED, ONE ROW AT A TIME, IN SEQUENCE IN THE PIER DATATABLE.
                'THIS ALLOWS THE DATA IN THE DGV OBJECT TO BE SORTED (OR FILTERED) ONTO THE PIER DATATABLE.
                'THIS ALLOWS ME ASSIGN THE CORRECT ROW INDEX FROM THE DGV OBJECT TO THE DATATABLE ROW INEDX 
                Dim dRow As DataRow
                Dim iArrayNum As Integer
                ' SelectedEditRow is a grid row index used directly as a BridgePiersDataTable row
                ' index. This relies on the grid rows being in the same order as the table rows.
                dRow = BridgePiersDataTable.Rows(SelectedEditRow)
                ' ArrayNum maps the table row to its slot in Piers. The table row position itself
                ' is not used as the Piers index.
                iArrayNum = dRow.Item("ArrayNum")
                Piers.PierStation(iArrayNum) = txtStation.Text
                Piers.PierTOP(iArrayNum) = txtTOPElev.Text
                Piers.PierType(iArrayNum) = cmboPierType.SelectedIndex + 1
                Piers.PierWidth(iArrayNum) = txtPierWidth.Text
                Piers.PierLength(iArrayNum) = txtPierLength.Text
                SetMode("DISPLAY")
                UpdateThePierGrid()
            End If
            Exit Sub
        End If

        If Index = 1 Then
            SetMode("DISPLAY")
            UpdateThePierGrid()
            Exit Sub
        End If

        Exit Sub
ERRORHANDLER:
        MsgBox("Error Number: " & Err.Number & ", " & Err.Description, , "ERROR")
    End Sub
    Public Function ThereAreNoPiers() As Boolean
        ' AllowUserToAddRows is False, so the grid has no placeholder new row and the count is the
        ' number of piers.
        If dgvPiers.Rows.Count < 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub PiersAddEditDelete(ByVal Index As Integer)
        'INDEX 0 IS FOR ADDING A NEW PIER
        'INDEX 1 IS FOR EDITING AN OLD PIER
        'INDEX 2 IS FOR DELETING A PIER
        Dim iCount As Integer

        On Error GoTo ERRORHANDLER

        Select Case Index
            Case 0
                'ADDING A NEW PIER
                SetMode("ADDNEW")
                Exit Sub
            Case 1
                'EDITING AN OLD PIER
                If ThereAreNoPiers() = True Then
                    MessageBox.Show("There are no piers to edit.")
                    Exit Sub
                End If
                'GET THE SELECTED ROW AND DISPLAY THAT PIER; ANY OTHER SELECTED ROWS ARE DESELECTED
                iCount = GetSelectedRowClearOthers()
                SelectedEditRow = iCount
                'IF NO ROW IS SELECTED, THEN RETURN WITHOUT EDITING
                If iCount < 0 Then
                    MessageBox.Show("Click on a row to select a pier to edit")
                    Exit Sub
                End If
                ' The controls are not reloaded here. They already hold this row's values from
                ' DisplayCurrentRow, which ran on selection change while in "DISPLAY".
                SetMode("EDIT")
            Case 2
                'THE USER IS DELETING AN OLD PIER
                DeletePiers()
                Exit Sub
        End Select
        Exit Sub
ERRORHANDLER:
        MsgBox("Error Number: " & Err.Number & ", " & Err.Description, , "ERROR")
    End Sub

    ''' <summary>
    ''' A mode other than the three listed is stored in msEditState, but no controls are changed.
    ''' </summary>
    Public Sub SetMode(ByVal sMode As String)
        'THIS WILL CONTROL THE INDIVIDUAL PIER ADD/EDIT/DISPLAY MODES
        'MODE MEANING
        ' "DISPLAY"         USER IS ONLY DISPLAYING PIER DATA
        ' "ADDNEW"          USER IS ADDING A NEW PIER
        ' "EDIT"            USER IS EDITING ONE PIER

        msEditState = sMode

        If sMode = "DISPLAY" Then
            EnableInput(False)
            lblMode.Text = ""
        End If
        If sMode = "ADDNEW" Then
            'clear the input controls to begin adding a new pier
            ClearForNewPier()
            EnableInput(True)
            lblMode.Text = "ADDING A NEW PIER"
        End If
        If sMode = "EDIT" Then
            'display the selected row values to begin editing
            EnableInput(True)
            lblMode.Text = "EDITING A PIER"
        End If
    End Sub


    ''' <summary>
    ''' The grid is disabled during add or edit so the selection cannot move away from
    ''' SelectedEditRow. Plot and print are disabled so they cannot run on half-entered data.
    ''' </summary>
    Public Sub EnableInput(ByVal bEnable As Boolean)
        If bEnable Then
            'enable entry of new data and disable all other controls
            txtStation.Enabled = True
            txtTOPElev.Enabled = True
            txtPierWidth.Enabled = True
            txtPierLength.Enabled = True
            cmboPierType.Enabled = True
            dgvPiers.Enabled = False
            btnUpdatePier.Enabled = True
            btnCancel.Enabled = True
            btnAddNewPier.Enabled = False
            btnEditSelectedPier.Enabled = False
            btnDeleteSelectedPiers.Enabled = False
            cmdPrintTheData.Enabled = False
            cmdPlot.Enabled = False
        Else
            'disable entry of new data and enable appropriate controls
            txtStation.Enabled = False
            txtTOPElev.Enabled = False
            txtPierWidth.Enabled = False
            txtPierLength.Enabled = False
            cmboPierType.Enabled = False
            dgvPiers.Enabled = True
            btnUpdatePier.Enabled = False
            btnCancel.Enabled = False
            btnAddNewPier.Enabled = True
            btnEditSelectedPier.Enabled = True
            btnDeleteSelectedPiers.Enabled = True
            cmdPrintTheData.Enabled = True
            cmdPlot.Enabled = True
        End If
    End Sub

    Private Sub btnAddNewPier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddNewPier.Click
        PiersAddEditDelete(0)
    End Sub
    Public Sub ClearForNewPier()
        'This clears all entries to prepare for a new pier
        lblPierNum.Text = ""
        txtStation.Text = ""
        txtTOPElev.Text = ""
        ' Clearing the selection forces DataIsOK to require a pier type to be chosen.
        cmboPierType.SelectedIndex = -1
        txtPierWidth.Text = ""
        txtPierLength.Text = ""
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DoneAddEditPier(1)
    End Sub

    Public Sub DisplayCurrentRow()

        'THE PIER INFO IS STORED, ONE ROW AT A TIME, IN SEQUENCE IN THE PIER DATATABLE.
        'THIS ALLOWS THE DATA IN THE DGV OBJECT TO BE SORTED (OR FILTERED) ONTO THE PIER DATATABLE.
        'THIS ALLOWS ME ASSIGN THE CORRECT ROW INDEX FROM THE DGV OBJECT TO THE DATATABLE ROW INEDX 
        Dim CurrentRow As Integer = 0

        'THE FOLLOWING WILL POPULATE THE CONTROLS WITH THE DATA IN THE TABLE ONLY IF THE USER IS
        ' NOT EDITING
        If msEditState = "DISPLAY" Then
            'THERE ARE PIERS IN THE DATAGRIDVIEW AND IN THE DATATABLE.
            If dgvPiers.Rows.Count > 0 Then
                ' The lowest selected row index is used, not the row that holds the grid's current
                ' cell.
                CurrentRow = GetFirstSelectedRow()
                'AT LEAST ONE ROW IS SELECTED
                If CurrentRow > -1 Then
                    'THIS ENTERS THE DISPLAYS THE PIER DATA FOR THE CURRENT ROW IN THE CONTROLS
                    Dim dRow As DataRow = BridgePiersDataTable.Rows(CurrentRow)
                    lblPierNum.Text = dRow.Item("PierNum")
                    txtStation.Text = dRow.Item("Station")
                    txtTOPElev.Text = dRow.Item("Elevation")
                    ' The type is set through Text from the table column, not through
                    ' SelectedIndex.
                    cmboPierType.Text = dRow.Item("PierType")
                    txtPierWidth.Text = dRow.Item("Width")
                    txtPierLength.Text = dRow.Item("Length")
                Else
                    'NO ROWS HAVE BEEN SELECTED, SO CLEAR OUT THE INPUT BOXES
                    ClearPierInputDisplay()
                End If
            Else
                'THERE ARE NO ROWS IN THE PIERS DATATABLE, SO CLEAR OUT THE INPUT BOXES
                ClearPierInputDisplay()
            End If
        End If
    End Sub

    Public Sub ClearPierInputDisplay()
        'THERE ARE NO ROWS IN THE PIERS DATATABLE, SO CLEAR OUT THE INPUT BOXES
        lblPierNum.Text = ""
        txtStation.Text = ""
        txtTOPElev.Text = ""
        cmboPierType.SelectedIndex = -1
        txtPierWidth.Text = ""
        txtPierLength.Text = ""
    End Sub

    ''' <summary>
    ''' Returns the lowest selected row index, or -1 when there are no rows or none are selected.
    ''' Unlike GetSelectedRowClearOthers, it does not change the selection.
    ''' </summary>
    Public Function GetFirstSelectedRow() As Integer
        Dim iCount As Integer = 0
        Dim iRowSelected As Integer
        Dim iRowCount As Integer = 0

        iRowCount = dgvPiers.Rows.Count

        'VERIFY THE ARRAY HAS ENOUGH ROWS IN IT FOR THE REQUESTED INDEXING
        If iRowCount < 1 Then
            Return -1
        End If

        iRowSelected = -1

        For iCount = 0 To iRowCount - 1
            If dgvPiers.Rows(iCount).Selected Then
                iRowSelected = iCount
                Exit For
            End If
        Next iCount
        'IF THIS IS >= 0, THEN THERE IS AT LEAST ONE ROW SELECTED IN THE DATAGRID
        Return iRowSelected
    End Function
    Public Function GetSelectedRowClearOthers() As Integer
        'THIS WILL RETURN THE INDEX OF THE FIRST SELECTED ROW.
        'IF NO ROWS ARE SELECTED, THIS RETURNS -1
        'ANY OTHER SELECTED ROWS ARE DESELECTED
        Dim bSelected As Boolean
        Dim iCount As Integer = 0
        Dim iRowSelected As Integer
        Dim iRowCount As Integer = 0

        iRowCount = dgvPiers.Rows.Count
        'VERIFY THE ARRAY HAS ENOUGH ROWS IN IT FOR THE REQUESTED INDEXING
        If iRowCount < 1 Then Return -1

        iRowSelected = -1

        For iCount = 0 To iRowCount - 1
            If dgvPiers.Rows(iCount).Selected Then
                If bSelected Then
                    'MORE THAN ONE ROW IS SELECTED, DESELECT THIS ONE
                    dgvPiers.Rows(iCount).Selected = False
                Else
                    'DO THIS ONLY FOR THE FISRT SELECTED ROW
                    iRowSelected = iCount
                    bSelected = True
                End If
            End If
        Next iCount
        'IF THIS IS >= 0, THEN THERE IS ONE ROW SELECTED IN THE DATAGRID
        Return iRowSelected
    End Function

    Private Sub btnUpdatePier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdatePier.Click
        DoneAddEditPier(0)
    End Sub
    ''' <summary>
    ''' Checks the fields in order and stops at the first failure with a message. An early Exit
    ''' Function returns the default False. Width must be &gt; 0, while length may be 0, as the form
    ''' label allows when the angle of attack is 0.
    ''' </summary>
    Public Function DataIsOK() As Boolean
        Dim bResult As Boolean = False

        Dim dVal As Double
        Dim sTemp As String

        sTemp = Trim(txtStation.Text)
        If sTemp = "" Then
            MsgBox("You must enter a Station for the Pier.")
            Exit Function
        End If
        If IsNumeric(sTemp) = False Then
            MsgBox("Station value can not be evaluated as a number. Please re-enter.")
            Exit Function
        End If

        sTemp = Trim(txtTOPElev.Text)
        If sTemp = "" Then
            MsgBox("You must enter an Elevation for the Top of the Pier.")
            Exit Function
        End If
        If IsNumeric(sTemp) = False Then
            MsgBox("Elevation for the Top of the Pier can not be evaluated as a number. Please re-enter.")
            Exit Function
        End If

        sTemp = Trim(txtPierWidth.Text)
        If sTemp = "" Then
            MsgBox("You must enter a Pier Width.")
            Exit Function
        End If
        If IsNumeric(sTemp) = False Then
            MsgBox("Pier Width value can not be evaluated as a number. Please re-enter.")
            Exit Function
        End If
        ' IsNumeric has already passed for this text, so it is converted here only for the range
        ' check. The text itself is what is stored.
        dVal = CDbl(sTemp)
        If dVal <= 0 Then
            MsgBox("Pier Width must be > 0.")
            Exit Function
        End If

        sTemp = Trim(txtPierLength.Text)
        If sTemp = "" Then
            MsgBox("You must enter a Pier Length. If the Angle of Attack = 0, you can enter a Pier Length = 0.")
            Exit Function
        End If
        If IsNumeric(sTemp) = False Then
            MsgBox("Pier Length value can not be evaluated as a number. Please re-enter.")
            Exit Function
        End If
        dVal = CDbl(sTemp)
        If dVal < 0 Then
            MsgBox("Pier Length must be >= 0.")
            Exit Function
        End If

        'this is the last check-the pier type should not be null
        If cmboPierType.SelectedIndex < 0 Then
            MsgBox("You must select a Pier Type.")
            Exit Function
        End If

        'if the code gets to this point, all data is good
        bResult = True

        Return bResult
    End Function


    Private Sub btnEditSelectedPier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditSelectedPier.Click
        PiersAddEditDelete(1)
    End Sub

    Private Sub dgvPiers_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPiers.CellContentClick

    End Sub

    Private Sub dgvPiers_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvPiers.SelectionChanged
        DisplayCurrentRow()
    End Sub

    ''' <summary>
    ''' Collects selected grid indices in ascending order, asks the user to confirm, and then
    ''' deletes through Piers.
    ''' </summary>
    Public Sub DeletePiers()
        If dgvPiers.Rows.Count < 1 Then
            MessageBox.Show("There are no piers entered.")
            Exit Sub
        End If
        'this is used if the user selects multiple cells in multiple rows
        Dim iCount As Integer = 0
        Dim iRowsCount As Integer = 0
        Dim iSelectedPierNum As Integer = -1
        Dim iPierArrays As New List(Of Integer)
        Dim i As Integer = 0
        Dim j As Integer
        Dim k As Integer
        iRowsCount = dgvPiers.Rows.Count
        For i = 0 To iRowsCount - 1
            If dgvPiers.Rows(i).Selected Then
                iPierArrays.Add(i)
            End If
        Next
        If iPierArrays.Count < 1 Then
            MessageBox.Show("No piers have been selected.")
            Exit Sub
        End If

        Dim sMessage As String
        If iPierArrays.Count = 1 Then
            ' The number shown is the grid position + 1, not the PierNum column. For selected rows
            ' 0 and 2, the message reads "Pier #1, and Pier #3."
            sMessage = "You have chosen to delete Pier # " & iPierArrays(0) + 1 & "."
            sMessage = sMessage & vbCrLf & "Are you sure you want to do this?"
        Else
            sMessage = "You have chosen to delete "
            For j = 0 To iPierArrays.Count - 2
                sMessage = sMessage & "Pier #" & iPierArrays(j) + 1 & ", "
            Next
            sMessage = sMessage & "and Pier #" & iPierArrays(iPierArrays.Count - 1) + 1 & "."
            sMessage = sMessage & vbCrLf & "Are you sure you want to do this?"
        End If
        If MessageBox.Show(sMessage, "Confirm Delete", MessageBoxButtons.YesNo) = DialogResult.No Then
            Exit Sub
        End If

        'GET THE ARRAY NUMBER OF EACH SELECTED PIER FROM THE PIER DATATABLE 
        Dim dRow As DataRow
        Dim iArrayNum As Integer
        For k = 0 To iPierArrays.Count - 1
            ' Each selected grid index is looked up in BridgePiersDataTable while deleting. The
            ' table must keep its row order until UpdateThePierGrid rebuilds it below.
            dRow = BridgePiersDataTable.Rows(iPierArrays(k))
            iArrayNum = dRow.Item("ArrayNum")
            'THIS CONDUCTS THE ACTUAL DELETE FROM THE PIER ARRAY
            Piers.DeleteAPier(iArrayNum)
        Next k

        UpdateThePierGrid()

    End Sub

    ''' <summary>
    ''' Draws a plan sketch of a round-nosed pier with Lp and Wp dimension arrows, a centre line,
    ''' the angle in red, the river flow line and a sheer plane line. Vertical values are measured
    ''' up from the panel bottom and drawn at Height - value. The pier's drawn width is the text
    ''' width of "000", so the scale follows the panel font and not the entered data.
    ''' </summary>
    Public Sub DrawPier(ByVal NoseNum As Integer, ByVal AttackAngle As Integer)

        'INITIALIZE THE VARIABLES
        Dim pBeta As Single
        Dim pDEP As Single
        Dim pLL As Single
        Dim pWp As Single
        Dim pBp As Single
        Dim pTheta As Single
        Dim pRad As Single
        Dim pX As Single
        Dim pY As Single
        Dim pX0 As Single
        Dim pY0 As Single
        Dim pWalCalY As Single

        'initialize the pens to draw the outlines of the pier
        Dim pPenBlack As Pen
        Dim pPenBold As Pen
        Dim pPenBoldBlue As Pen
        Dim pPenRed As Pen
        Dim g As Graphics   'the graphics object in which to draw

        Dim csize As Single  'the size of the string to be drawn
        Dim cHeight As Single  'the height of the string to be drawn
        Dim xMid As Single  'the approximate midpoint along the horizontal
        Dim h As Single 'amount to be drawn above the center line of the pier
        Dim yBottomPier As Single 'average pier bank elevation to budge down for a better view

        'USED TO VEST A DUMMY VARIABLE NAME WITH A VARIABLE BEING
        'PASSED EXTERNALLY TO THIS SUBROUTINE, AVOIDING CHANGES IN
        'THE EXTERNAL VARIABLE NAME
        Dim w As Single
        Dim x As Single
        Dim y As Single
        Dim z As Single
        Dim hh As Single
        Dim ij As Single
        Dim k As Single
        Dim q As Single
        Dim r As Single
        Dim s As Single
        Dim t As String
        Dim u As Single
        Dim v As Single


        'I am repainting this panel to clear it before drawing the pier
        With PanelAngleOfAttack
            ' The drawing uses CreateGraphics and is not kept by the panel. Refresh wipes the old
            ' sketch, and any later repaint erases this one, which is why the Paint and ResizeEnd
            ' handlers redraw it.
            .Refresh()
        End With

        pPenBlack = New Pen(Color.Black, 1)
        pPenBold = New Pen(Color.Black, 2)
        pPenBoldBlue = New Pen(Color.Blue, 2)
        pPenRed = New Pen(Color.Red, 1)

        'INSTANTIATE THE GRAPHICS OBJECT IN THE DESIRED PANEL
        g = PanelAngleOfAttack.CreateGraphics()

        'Set the pier drawing scale
        csize = g.MeasureString("000", PanelAngleOfAttack.Font).Width 'Measure the width of the string to be drawn.
        cHeight = g.MeasureString("0", PanelAngleOfAttack.Font).Height 'Measure the height of the string to be drawn.

        xMid = PanelAngleOfAttack.Width / 2
        u = csize

        'DRAW THE END OF THE PIER AND THE LINES REPRESENTING THE
        'SIDES OF THE PIER IN PLAN VIEW
        With PanelAngleOfAttack
            h = cHeight * 3
            ' The nose top sits at 60% of the panel height up from the bottom.
            yBottomPier = PanelAngleOfAttack.Height * 0.6

            'DRAW THE END LINE OF THE PIER
            x = xMid - csize / 2 'left side of the pier
            y = xMid + csize / 2 'right side of the pier
            r = h
            hh = r
            ' In this section y is reused as a horizontal coordinate, the right side of the pier.
            g.DrawLine(pPenBold, x, PanelAngleOfAttack.Height - r, y, PanelAngleOfAttack.Height - hh)

            'DRAW THE LINES
            x = xMid - csize / 2
            y = xMid + csize / 2
            r = h
            ' The side lines stop half a pier width below the nose top, where the semicircle below
            ' meets them.
            z = yBottomPier - csize / 2
            hh = z
            g.DrawLine(pPenBold, x, PanelAngleOfAttack.Height - r, x, PanelAngleOfAttack.Height - hh)
            g.DrawLine(pPenBold, y, PanelAngleOfAttack.Height - r, y, PanelAngleOfAttack.Height - hh)
            'draw the arc to show the nose
            x = xMid - csize / 2
            r = yBottomPier
            ' A -180 sweep from 0 degrees draws the upper half of the circle. Its box top is at
            ' the nose top, so the ends land at yBottomPier - csize/2.
            g.DrawArc(pPenBold, x, PanelAngleOfAttack.Height - r, csize, csize, 0, -180)
            'DRAW THE ARROW LENGTHWISE BESIDE THE PIER
            v = g.MeasureString("000", PanelAngleOfAttack.Font).Width 'Measure the width of the string to be drawn.
            x = xMid - csize / 2 - v
            y = x
            r = h
            z = yBottomPier   'average pier bank elevation to budge down for a better view
            g.DrawLine(pPenBlack, x, PanelAngleOfAttack.Height - r, y, PanelAngleOfAttack.Height - z)
            v = g.MeasureString("0", PanelAngleOfAttack.Font).Width 'Measure the width of the string to be drawn.
            x = x - v
            y = x + 2 * v

            'draw the arrowheads
            hh = h
            k = h
            g.DrawLine(pPenBlack, x, PanelAngleOfAttack.Height - hh, y, PanelAngleOfAttack.Height - k)
            r = yBottomPier
            s = yBottomPier
            g.DrawLine(pPenBlack, x, PanelAngleOfAttack.Height - r, y, PanelAngleOfAttack.Height - s)
            'DRAW THE LETTERS LP BESIDE THE PIER
            x = xMid - csize / 2 - g.MeasureString("000", PanelAngleOfAttack.Font).Width
            t = "Lp"
            x = x - g.MeasureString(t & "0", PanelAngleOfAttack.Font).Width       '2nd "0" is a spacing offset
            y = PanelAngleOfAttack.Height - ((h + yBottomPier) / 2 + g.MeasureString(t, PanelAngleOfAttack.Font).Height / 2)
            g.DrawString(t, PanelAngleOfAttack.Font, Brushes.Black, x, y)
            'DRAW THE WORD Pier BESIDE THE PIER
            t = "Pier"
            x = xMid + csize / 2 + g.MeasureString("0", PanelAngleOfAttack.Font).Width
            g.DrawString(t, PanelAngleOfAttack.Font, Brushes.Black, x, y)

            x = xMid - csize / 2
            y = x
            hh = h * 0.8
            s = h * 0.4
            g.DrawLine(pPenBlack, x, PanelAngleOfAttack.Height - hh, y, PanelAngleOfAttack.Height - s)
            x = xMid + csize / 2
            y = x
            g.DrawLine(pPenBlack, x, PanelAngleOfAttack.Height - hh, y, PanelAngleOfAttack.Height - s)
            'DRAW THE LETTERS WP UNDER THE PIER
            x = x + g.MeasureString("0", PanelAngleOfAttack.Font).Width
            t = "Wp"
            y = PanelAngleOfAttack.Height - ((hh + s) / 2 + g.MeasureString(t, PanelAngleOfAttack.Font).Height / 2)
            g.DrawString(t, PanelAngleOfAttack.Font, Brushes.Black, x, y)


            'DRAW THE ARROW UNDER THE PIER
            x = xMid - csize / 2
            y = xMid + csize / 2
            hh = (h * 0.8 + h * 0.4) / 2
            k = hh
            g.DrawLine(pPenBlack, x, PanelAngleOfAttack.Height - hh, y, PanelAngleOfAttack.Height - k)
            'DRAW THE CENTER LINE ABOVE THE PIER
            x = xMid
            y = xMid
            r = yBottomPier + 10
            s = PanelAngleOfAttack.Height - 10
            g.DrawLine(pPenBlack, x, PanelAngleOfAttack.Height - r, y, PanelAngleOfAttack.Height - s)

            'INDICATE THE ANGLE OF ATTACK ON THE PIER SKETCH
            pBeta = AttackAngle
            Dim stringu As String = AttackAngle.ToString
            u = xMid - g.MeasureString(stringu, PanelAngleOfAttack.Font).Width

            ' The angle label sits three quarters of the way up the centre line. v is its screen
            ' y, and q is the same height measured from the bottom.
            v = PanelAngleOfAttack.Height - (r + 3 * (s - r) / 4)
            q = r + 3 * (s - r) / 4
            g.DrawString(stringu, PanelAngleOfAttack.Font, Brushes.Red, u, v)


            ' The radius is chosen so the arc's centre falls on the nose top. The box top is v =
            ' Height - q + textHeight/2, so the centre is at v + pRad = Height - yBottomPier, the
            ' point (xMid, yBottomPier) in bottom-up terms.
            pRad = q - g.MeasureString(stringu, PanelAngleOfAttack.Font).Height / 2 - yBottomPier
            x = xMid - pRad
            v = v + g.MeasureString(stringu, PanelAngleOfAttack.Font).Height / 2
            ' The sweep starts at 270 degrees, straight up on screen, and turns clockwise for a
            ' positive angle. That is the same side the river line leans toward below.
            g.DrawArc(pPenRed, x, v, 2 * pRad, 2 * pRad, 270, pBeta)

            'DRAW THE LINE OF THE RIVER FLOW AT THIS PIER
            pDEP = PanelAngleOfAttack.Height - yBottomPier - 10
            pX0 = xMid
            pY0 = yBottomPier
            pWalCalY = pDEP + 0
            pBp = csize
            ' The river line starts csize from the nose top along the flow direction. With angle
            ' A, its offset is (csize*sin A, csize*cos A) upward from the nose. At A = 0 it runs
            ' straight up and ends at Height - 10 from the bottom, which is 10 px below the panel
            ' top.
            x = pX0 + pBp * Math.Cos((90 - AttackAngle) * Math.PI / 180)
            r = pY0 + pBp * Math.Sin((90 - AttackAngle) * Math.PI / 180)
            y = pX0 + pWalCalY * Math.Cos((90 - AttackAngle) * Math.PI / 180)
            hh = pY0 + pWalCalY * Math.Sin((90 - AttackAngle) * Math.PI / 180)
            g.DrawLine(pPenBoldBlue, x, PanelAngleOfAttack.Height - r, y, PanelAngleOfAttack.Height - hh)
            t = "river"
            u = y + g.MeasureString("0", PanelAngleOfAttack.Font).Width / 4
            v = PanelAngleOfAttack.Height - hh
            'PRINT A LABEL WITH "RIVER"
            g.DrawString(t, PanelAngleOfAttack.Font, Brushes.Blue, u, v)

            'DRAW THE LINE THAT REPRESENTS THE PIER SHEER PLANE
            pLL = 15
            pWp = 15
            pX = pLL
            pY = pBp + pWp
            ' Math.Atan returns radians, so the attack angle is converted to radians before it is
            ' added on the next step.
            pTheta = Math.Atan(pX / pY)
            'NEXT LINE WORKS ON THE DOWNSTREAM SIDE OF THE PIER
            pTheta = pTheta + AttackAngle * Math.PI / 180
            pRad = Math.Sqrt((pX ^ 2 + pY ^ 2))
            pX = pRad * Math.Sin(pTheta)
            pY = pRad * Math.Cos(pTheta)
            w = xMid + pX
            ij = yBottomPier + pY
            ' x and r still hold the river line's start point, so the sheer plane line begins
            ' where the river line begins. Reordering the river block would move this line.
            g.DrawLine(pPenBoldBlue, x, PanelAngleOfAttack.Height - r, w, PanelAngleOfAttack.Height - ij)
            'END SHEER PLANE

        End With

        pPenBlack.Dispose()
        pPenBold.Dispose()
        pPenBoldBlue.Dispose()
        pPenRed.Dispose()
        g.Dispose()

    End Sub

    Private Sub btnDeleteSelectedPiers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteSelectedPiers.Click
        PiersAddEditDelete(2)
    End Sub

    Private Sub cmdPrintTheData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintTheData.Click
        frmSelectPrinter1.WhichToPrint = WhatToPrint.Piers
        frmSelectPrinter1.ShowDialog()
    End Sub

    Private Sub cmboAngleOfAttack_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmboAngleOfAttack.SelectedIndexChanged
        Call DoDrawPier()
    End Sub

    ''' <summary>
    ''' Redraws the sketch only when the selected item is numeric. CInt rounds a fractional value to
    ''' an integer.
    ''' </summary>
    Public Sub DoDrawPier()
        Dim sString As String
        If cmboAngleOfAttack.SelectedIndex < 0 Then Exit Sub
        sString = cmboAngleOfAttack.Items(cmboAngleOfAttack.SelectedIndex)   'the user can not change the cell if teh value is not numeric. Trust da user
        If IsNumeric(sString) Then
            Dim iAAOA As Integer
            iAAOA = CInt(sString)
            mAngleOfAttack = iAAOA

            DrawPier(1, iAAOA)
        End If
    End Sub

    Private Sub cmdPlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPlot.Click

        ' Cleared first so that a failed check leaves no earlier plot to be redrawn by Paint.
        HasPlotDone = False
        Dim bError As Boolean = False

        Dim sErrorMessage As String = ""
        '1.) Create new cBridgeXSection and cBridgeCrossSectionWSP objects, as needed.
        '    Load data to them from user-entered values on the four user input forms.
        Dim BridgeXSec As New cBridgeXSection
        ' The order is left station, left elevation, right station, right elevation.
        Dim ABC(3) As String

        ABC(0) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentStation.Text)
        ABC(1) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentElevation.Text)
        ABC(2) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentStation.Text)
        ABC(3) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentElevation.Text)
        BridgeXSec.GetDataFromGrid(BridgeCrossSectionDataTable, ABC)

        ' 0 means no abutment type is selected. Otherwise the type is 1-based.
        BridgeXSec.AbutmentType = 0
        If Not (frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex <= -1) Then
            BridgeXSec.AbutmentType = frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex + 1
        End If
        BridgeXSec.LowStructureElevation = Trim(frmBridgeCrossSection1.txtLowStructureElevation.Text)

        '3.) Check the validity of the data.
        BridgeXSec.CheckData(bError, sErrorMessage)
        If bError = True Then  'tell the user to fix an error and reshow the bridge crossseciton form to allow editing
            ' The message is shown after the bridge cross-section form is brought up so the user
            ' can fix the data there.
            frmMain.ShowTheBridgeCrossSectionForm()
            MsgBox(sErrorMessage)
            BridgeXSec = Nothing
            Exit Sub
        End If

        '4.) Process the input variables to raw data, and use the stream objects as needed.
        BridgeXSec.ProcessRawData()
        HasPlotDone = True  'ALERTS US TO WHERE THE RESULTS WERE PLOTTED ON THE PICTUREBOX
        ' Kept so that Paint and ResizeEnd can replot without rebuilding the cross-section.
        PlotcBridgeXSec = BridgeXSec
        PlotThePiers()

    End Sub

    ''' <summary>
    ''' The shared plot variables must all be set before PlotTheBridgeCrossSection runs, because it
    ''' reads them. Does nothing until a plot has passed its checks.
    ''' </summary>
    Public Sub PlotThePiers()
        If HasPlotDone = False Then
            Exit Sub
        End If
        'PIERS WERE PLOTTED TOO.  PLOT THEM HERE

        'ASSIGN SHARED VARIABLES FOR PLOTTING
        modPlotBridgeCrossSection.xdata = PlotcBridgeXSec
        PlotPiers = True
        modPlotBridgeCrossSection.cPiers = Piers
        modPlotBridgeCrossSection.PicBox = Panel1

        '5.) Plot the outputs
        PlotTheBridgeCrossSection()

    End Sub
    ''' <summary>
    ''' Runs the same checks and processing as the plot button, and shows the cross-section form on
    ''' error. The processed object is local and is not kept.
    ''' </summary>
    Public Sub GetBridgePierData()
        Dim bError As Boolean = False

        Dim sErrorMessage As String = ""
        '1.) Create new cBridgeXSection and cBridgeCrossSectionWSP objects, as needed.
        '    Load data to them from user-entered values on the four user input forms.
        Dim BridgeXSec As New cBridgeXSection
        Dim ABC(3) As String

        ABC(0) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentStation.Text)
        ABC(1) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentElevation.Text)
        ABC(2) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentStation.Text)
        ABC(3) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentElevation.Text)
        BridgeXSec.GetDataFromGrid(BridgeCrossSectionDataTable, ABC)

        BridgeXSec.AbutmentType = 0
        If Not (frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex <= -1) Then
            BridgeXSec.AbutmentType = frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex + 1
        End If
        BridgeXSec.LowStructureElevation = Trim(frmBridgeCrossSection1.txtLowStructureElevation.Text)

        '3.) Check the validity of the data.
        BridgeXSec.CheckData(bError, sErrorMessage)
        If bError = True Then  'tell the user to fix an error and reshow the bridge crossseciton form to allow editing
            frmMain.ShowTheBridgeCrossSectionForm()
            MsgBox(sErrorMessage)
            BridgeXSec = Nothing
            Exit Sub
        End If

        '4.) Process the input variables to raw data, and use the stream objects as needed.
        BridgeXSec.ProcessRawData()
    End Sub
    ''' <summary>
    ''' Replots into Panel1 before the printer dialog opens. HasPlotDone and PlotcBridgeXSec are not
    ''' updated, so later repaints use the last result from cmdPlot.
    ''' </summary>
    Private Sub cmdPrintThePlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintThePlot.Click
        Dim bError As Boolean = False
        Dim sErrorMessage As String = ""
        '1.) Create new cBridgeXSection and cBridgeCrossSectionWSP objects, as needed.
        '    Load data to them from user-entered values on the four user input forms.
        Dim BridgeXSec As New cBridgeXSection
        Dim strArray(3) As String

        strArray(0) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentStation.Text)
        strArray(1) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentElevation.Text)
        strArray(2) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentStation.Text)
        strArray(3) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentElevation.Text)

        BridgeXSec.GetDataFromGrid(BridgeCrossSectionDataTable, strArray)
        BridgeXSec.AbutmentType = 0
        If Not (frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex <= -1) Then
            BridgeXSec.AbutmentType = frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex + 1
        End If
        BridgeXSec.LowStructureElevation = Trim(frmBridgeCrossSection1.txtLowStructureElevation.Text)

        '3.) Check the validity of the data.
        BridgeXSec.CheckData(bError, sErrorMessage)
        If bError = True Then  'tell the user to fix an error and reshow the bridge crossseciton form to allow editing
            frmMain.ShowTheBridgeCrossSectionForm()
            MsgBox(sErrorMessage)
            BridgeXSec = Nothing
            Exit Sub
        End If

        '4.) Process the input variables to raw data, and use the stream objects as needed.
        BridgeXSec.ProcessRawData()
        'PLOT THE CROSS SECTION ON THE PANEL
        modPlotBridgeCrossSection.xdata = BridgeXSec
        PlotPiers = True
        modPlotBridgeCrossSection.cPiers = Piers
        modPlotBridgeCrossSection.PicBox = Panel1
        PlotTheBridgeCrossSection()
        frmSelectPrinter1.WhichToPrint = WhatToPrint.BridgeCrossSectionWithPiersPlot
        frmSelectPrinter1.ShowDialog()

    End Sub

    Private Sub frmBridgePiers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' StartPosition is Manual, so these values hold. The form fills frmMain.Panel1 with a 10
        ' px margin on every side.
        Me.Left = 10
        Me.Top = 10
        Me.Width = frmMain.Panel1.Width - 2 * Me.Left
        Me.Height = frmMain.Panel1.Height - 2 * Me.Top
    End Sub

    Private Sub frmBridgePiers_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        'I am repainting this panel to clear it before drawing the pier
        If ResizingForm Then
            Exit Sub
        End If
        DoDrawPier()
        If Not HasPlotDone Then
            Exit Sub
        End If
        PlotThePiers()
    End Sub

    Private Sub frmBridgePiers_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        ResizingForm = True
    End Sub

    Private Sub frmBridgePiers_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        DoDrawPier()
        ResizingForm = False
        If Not HasPlotDone Then
            Exit Sub
        End If
        PlotThePiers()
    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub PanelAngleOfAttack_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelAngleOfAttack.Paint

    End Sub
End Class
