''' <summary>
''' Hosts the design Q grid with a right-click menu for copying, pasting and inserting blank rows.
''' Paste and insert both start at the first selected grid row and pass it to modDesignQTable
''' helpers. Inserting is split into two steps: TryInsertBlankRows saves the start row and opens the
''' insert-rows dialog, and InsertBlankRows later uses that saved row with the count it is given.
''' Closing the form by the user only hides it.
''' </summary>
Public Class frmDesignQTable

    Private GridPopUpContextMenuStrip As ContextMenuStrip
    ''' <summary>
    ''' Written by TryInsertBlankRows just before the dialog opens and read by InsertBlankRows, so
    ''' InsertBlankRows needs TryInsertBlankRows to have run first.
    ''' </summary>
    Private InsertRowsStartRow As Integer

    Private Sub frmDesignQTable_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a user close is turned into a hide, which keeps this instance and its grid for the
        ' next showing; any other close reason lets the form close.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        Me.Hide()
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        frmSelectPrinter1.WhichToPrint = WhatToPrint.DesignQTable
        frmSelectPrinter1.ShowDialog()
    End Sub
    Public Sub PasteFromClipBoard()

        Dim StartRow As Integer

        StartRow = GetFirstSelectedRowInGrid(dgDesignQTable)

        ' A negative result means no row is selected, so there is no insertion point.
        If StartRow < 0 Then
            MessageBox.Show("Click on a row in the Design Q table to select an insertion point.")
            Exit Sub
        End If

        Dim DataTableRow As Integer = 0
        DataTableRow = StartRow

        modDesignQTable.PasteClipBoardIntoDataTable(DataTableRow)

    End Sub
    Public Sub TryInsertBlankRows()

        Dim StartRow As Integer

        StartRow = GetFirstSelectedRowInGrid(dgDesignQTable)

        If StartRow < 0 Then
            MessageBox.Show("Click on a row in the Design Q grid to select an insertion point.")
            Exit Sub
        End If

        InsertRowsStartRow = StartRow

        Dim NewForm As New frmInsertRows
        NewForm.CalledFrom = InsertRowsCallingForms.DesignQTable
        NewForm.ShowDialog()
        NewForm.Dispose()

    End Sub
    Public Sub InsertBlankRows(ByVal NumRows As Integer)

        modDesignQTable.InsertEmptyRowsIntoDataTable(InsertRowsStartRow, NumRows)

    End Sub
    Private Sub GridPopUpContextMenuStrip_ItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs)

        Dim SelectedOption As String = ""
        Dim SelectedGridName As String = ""

        'determine which control was the source of the right-click event
        SelectedOption = e.ClickedItem.Text

        SelectedGridName = ""
        ' The menu is attached only to dgDesignQTable, so this is normally that grid's name.
        SelectedGridName = GridPopUpContextMenuStrip.SourceControl.Name.ToString


        Select Case SelectedOption

            Case Is = "Paste"
                PasteFromClipBoard()

            Case Is = "Insert Rows"
                TryInsertBlankRows()

            Case Is = "Copy"
                ' Copy acts only for dgDesignQTable; any other source name does nothing.
                Select Case SelectedGridName

                    Case Is = "dgDesignQTable"
                        CopyTailwaterGridSelectionToClipBoard(dgDesignQTable)

                End Select
        End Select

    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        'connect the pop up menu strip to the grid
        GridPopUpContextMenuStrip = New ContextMenuStrip

        GridPopUpContextMenuStrip.Items.Add("Copy")
        GridPopUpContextMenuStrip.Items.Add("Paste")
        GridPopUpContextMenuStrip.Items.Add("Insert Rows")
        ' The strip is built in code, so its click handler has to be wired here by hand.
        AddHandler GridPopUpContextMenuStrip.ItemClicked, AddressOf GridPopUpContextMenuStrip_ItemClicked

        dgDesignQTable.ContextMenuStrip = GridPopUpContextMenuStrip


    End Sub

End Class
