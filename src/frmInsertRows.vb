''' <summary>
''' A dialog that reads a row count typed by the user, validates it, and asks one of five other
''' forms to insert that many blank rows before closing. The opener must set CalledFrom (1 to 5) to
''' choose the target form. NewRows is reset to zero on load and is only assigned once every check
''' passes.
''' </summary>
Public Class frmInsertRows

    Public CalledFrom As Integer, NewRows As Integer
    
    Private Sub btnCancal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancal.Click
        Me.Close()
    End Sub

    Public Function IsValidData() As Boolean

        Dim Ans As String = ""
        Dim TempRows As Integer

        Ans = txtNumberOfRows.Text.Trim() & ""
        If Ans = "" Then
            MsgBox("You need to enter the number of rows to insert.")
            Return False
        End If

        If Not IsNumeric(Ans) Then
            MsgBox("The value entered for the rows can not be evaluated as a number.")
            Return False
        End If

        If CDbl(Ans) <= 0 Then
            MsgBox("The number of rows must be > 0.")
            Return False
        End If

        ' Checking against Integer.MaxValue before CInt keeps the conversion from overflowing on
        ' large entries.
        If CDbl(Ans) > Integer.MaxValue Then
            MsgBox("The value entered for the rows is too large.")
            Return False
        End If

        TempRows = 0
        ' CInt rounds half to even, so "2.5" becomes 2 and "3.5" becomes 4.
        TempRows = CInt(Ans)
        ' Small fractions such as "0.4" pass the earlier check but round to 0 here.
        If TempRows <= 0 Then
            MsgBox("The number of rows must be > 0.")
            Return False
        End If

        'Finally
        NewRows = TempRows
        Return True
    End Function

    Private Sub btnInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsert.Click

        ' ****************************************************
        ' Validate the Form Data, Do the Insert
        ' in the calling Form & Then Close this Form
        ' ****************************************************

        If IsValidData() = False Then Exit Sub

        ' A CalledFrom value outside 1 to 5 inserts nothing, yet the dialog still closes.
        Select Case CalledFrom
            Case 1
                frmValleyCrossSection1.InsertBlankRows(NewRows)
            Case 2
                frmDesignQTable1.InsertBlankRows(NewRows)
            Case 3
                frmBridgeCrossSection1.InsertBlankRows(NewRows)
            Case 4
                frmOverFlowProfile1.InsertBlankRows(NewRows)
            Case 5
                frmValleyStageCalcs1.InsertBlankRows(NewRows)
        End Select

        Me.Close()


    End Sub

    Private Sub frmInsertRows_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NewRows = 0
    End Sub
End Class
