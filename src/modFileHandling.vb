''' <summary>
''' Every Wrt routine writes to file number 1 and every Rd routine reads from it. They only work
''' while WriteFile, or the caller of OpenAZallerelBridgeHydraulicsDataFile, has that number open. Each
''' record is a bracketed tag followed by its fields, and a reader must take exactly the fields its
''' writer wrote, in the same order and of compatible types.
''' </summary>
Module modFileHandling
    '================================================================================
    'File Handling Module
    'Version 3
    'November, 28, 2013
    '================================================================================
#Region "DesignFloodOTProject File Module"
#Region "Initialize File Variables"
    '-------------------------------------------------------------------------------------
    'Initialize File Variables
    '-------------------------------------------------------------------------------------
    Public HaveOpenFile As Boolean
    ''' <summary>
    ''' ResetProjectOnFileOpenOrFileNew clears this. FileSave writes to this path without asking, so
    ''' it must hold a path before FileSave runs.
    ''' </summary>
    Public FullFileName As String ' this is the Full Path\file name as set by the user during "Save As" operation
    Public FileTitle As String ' this is the file name only as set by the user during "Save As" operation
    Public OlderThanVersion3 As Boolean
    ''' <summary>
    ''' Set while a file is opened, from the second field of the file. The design Q readers shift
    ''' column numbers when it is below 3. Backwater overtopping results are loaded only when it is
    ''' 2 or more.
    ''' </summary>
    Public VersionNumber As Integer
    ''' <summary>
    ''' Holds the value of the last [PIERDATAPIERLENGTH] record until the next [PIERDATALAKOTASOUIX]
    ''' record uses it. RdPiers sets it back to 0, so a pier record with no length record ahead of
    ''' it gets length 0.
    ''' </summary>
    Private PierLengthScour As Double
    ''' <summary>
    ''' False until the first [DESIGNQTABLE11262013] record of the file being opened, and that
    ''' record clears DesignQTableDT. A file with no such records leaves the table as the reset left
    ''' it.
    ''' </summary>
    Public GotDesignQTableData As Boolean
#End Region
#End Region


    ''' <summary>
    ''' The parameter is untyped, so Trim is late bound, and it hides the module-level FullFileName.
    ''' Returns the text after the last backslash or colon. For example "C:\Jobs\br12.ibh" gives
    ''' "br12.ibh" and "C:br12.ibh" gives "br12.ibh". With no separator the whole trimmed string is
    ''' returned. When the separator is the last character the result is an empty string.
    ''' </summary>
    Public Function ReturnFileTitle(ByVal FullFileName) As String
        '-------------------------------------------------
        'This returns just the file name part of a string
        'that contains path and file name
        '-------------------------------------------------
        Dim i As Integer
        Dim Length As Integer
        Dim TempString As String = ""
        Dim CurrentChar As Char
        Dim InString As String
        InString = (FullFileName.trim & "")
        TempString = InString
        CurrentChar = Nothing
        Length = InString.Length
        ' Scanning from the end means the last separator in the string is the one used.
        For i = Length - 1 To 0 Step -1
            CurrentChar = InString.Substring(i, 1)
            '-----------------------------------------------------
            'look for first backslash (\) character and
            'return all characters after this first backslash
            '-----------------------------------------------------
            If CStr(CurrentChar) = "\" Or CStr(CurrentChar) = ":" Then
                ' i + 1 never exceeds Length here, so Substring(i + 1) also runs when the
                ' separator is the last character, and then returns an empty string.
                If i + 1 <= Length + 1 Then ' make sure this back slash isnt last character in string
                    TempString = InString.Substring(i + 1)
                    Exit For
                End If
            End If

        Next

        Return TempString


    End Function
    ''' <summary>
    ''' Cancelling the dialog changes nothing. On OK the file state is set before the write, and the
    ''' main form shows the new title after it.
    ''' </summary>
    Public Sub FileSaveAs()
        Dim dialogSaveAs As New SaveFileDialog()
        Dim InDirectory As String = ""
        dialogSaveAs.Filter = "Zallerel Bridge Backwater (*.ibh)|*.ibh|All Files (*.*)|*.*"

        dialogSaveAs.FilterIndex = 1

        If dialogSaveAs.ShowDialog() = DialogResult.OK Then
            HaveOpenFile = True
            FullFileName = dialogSaveAs.FileName
            FileTitle = ReturnFileTitle(dialogSaveAs.FileName)

            ' WriteFile opens this path for output, so an existing file at that path is replaced.
            WriteFile(dialogSaveAs.FileName)
            frmMain.UpdateFileNameOpenOnForm(FileTitle)

        End If

    End Sub
    ''' <summary>
    ''' Saves to FullFileName without a dialog, so FileSaveAs or an open must have set it first.
    ''' </summary>
    Public Sub FileSave()
        WriteFile(FullFileName)

    End Sub
    ''' <summary>
    ''' Output mode empties FileName before the first record is written. Any error jumps to
    ''' WriteFileError, which closes file 1 and shows the error number and text. Records written up
    ''' to that point stay in the file, and no later section is written.
    ''' </summary>
    Public Sub WriteFile(ByRef FileName As String)
        '-------------------------------------------------------------------------------
        'This routine takes care of writing a project to a text file.
        'This is done by simply looping thru each Form object and writing out
        'whatever it is you want to save to the file.
        '-------------------------------------------------------------------------------
        On Error GoTo WriteFileError
        Dim strWrite As String = ""



        '--------------------------------------------------------------
        'Open file and write out items needed
        '--------------------------------------------------------------
        FileOpen(1, FileName, OpenMode.Output)

        ' These header fields come first. The reader takes the first field only to step past it,
        ' and tries only the second field as a version number.
        strWrite = "IDOTIOWABRIDGEHYDRAULICSSOFTWAREIDOT"
        WriteLine(1, strWrite)
        strWrite = "ENGLISHUNITS"
        WriteLine(1, strWrite)
        strWrite = "VERSION"
        ' "VERSION" and "3.0" go on one line as two separate fields. In the reader's tag loop
        ' neither matches a tag, so both are passed over.
        WriteLine(1, strWrite, "3.0")


        '-------------------------------------------------------------------------------------
        'Write Site Identificaiton Information if we have any
        '-------------------------------------------------------------------------------------
        WrtSiteIDCounty() ' writes county name to file
        WrtSiteIDOther() ' Writes design number, project number, designed by, over, file, quarter, section, township, range and project title
        WrtSiteIDDate() ' writes datetimepicker project datae to file
        WrtSiteIDAddComments() ' write additional Comments to file

        '-------------------------------------------------------------------------------------
        'Write Valley cross Section Information if we have any information
        '-------------------------------------------------------------------------------------
        WrtValleyCrossSectionInfo() ' this writes all the information on the VAlley XSection Tab
        WrtValleyOverBanks() ' this writes left and right overbank station for Valley Section Tab

        '-------------------------------------------------------------------------------------
        'Getting Ready to Write out the Valley Floodway Calculation Information 
        '-------------------------------------------------------------------------------------
        WrtFloodwayDesignQs() 'this writes the FLDWYDESIGNQDATAGRIDFORMAT FLOODWAY Design Q Form
        WrtFloodwayCalcParameters() ' writes out the calculation parameters for Floodway calcs
        WrtFloodwayCalcParametersUsed() ' you neeed to know what calculation parameters were actually used, in case they wanted to input encroachment stations or wanted to compute 
        WrtFloodwayCalcs() ' writes out the Floodway Calculation Information



        '-------------------------------------------------------------------------------------
        'Writing out Bridge Information Now
        '-------------------------------------------------------------------------------------
        WrtBridgeXSectionData() ' writes out all valid points for the bridge Cross-section
        WrtBridgeDeckData() 'writes out the various values for the bridge deck data cells
        WrtBridgeAbutScourPlotElev() ' writes out the Bridge Abutment Data Scour Plot Elevations
        WrtBridgeAbutmentType() ' writes out the Bridge Abutment Type
        WrtLowStructureElevation() ' writes out the low structure elevation
        ' WrtPiers writes a length record directly before each pier record, and RdPierLength and
        ' RdPiers depend on that pairing.
        WrtPiers() ' writes out information about piers for calculations
        WrtRiverBridgeAngle() ' writes out the Angle of river approach to bridge
        WrtBridgeRiverValleyOffSets() ' writes out the Bridge River valley offsets to bridge section
        WrtDatums() ' writes out a datum used in the program
        WrtValleyToBridgeSlopeDistance() ' writes out the distance and channel slope from valley to bridge
        WrtRatingCurveParameters() ' writes out the information needed to construct a valley rating curve


        '------------------------------------------------------------
        'Need to write out forms that have grids attached to them
        '------------------------------------------------------------

        WrtDesignQs() ' writes out the data in the Backwater Design Q Form DESIGNQDATAGRIDFORMAT
        WrtBackWaterCalcs() '' writes out the data in the Backwater Calc Form BACKWATERCALCULATIONGRIDFORMAT

        WrtValleyStageCalcs() 'this writes all the information in the Valley Stage Calc grid
        '-------------------------------------------------------------
        'These entries need to be done in the Roadgrade Profile form
        '-------------------------------------------------------------
        WrtRoadGradeProfile() ' Writes all the values for the left and right roadgride profiles
        WrtRoadGradeSkew() ' Writes the SKEW data Value for the left section of the roadway profile tab
        WrtRoadGradeProfileR() ' Writes the right value grid
        WrtRoadGradeSkewR() ' Writes the right skew value


        WrtBWOTDesignQs() ' writes out backwater over topcalculation int the DATAGRIDFORMAT BACKWATER OVER TOP Qs Form
        WrtBackWaterOTCalcs() ' write the "Backwater Over top calculations

        WrtSoilClassD50() ' writes out the data entered in soil D50 Form BACKWATER OVER TOP Qs Form
        WrtScourDesignQs() ' writes out the design stream flows for Scour Calculations
        WrtScourContractionMethod() ' This writes out the method chosen for Scour Contraction Method
        WrtScourCalcs() ' This writes out the scour calculations once complied from the forms and the equations

        WrtScourOTDesignQs() ' writes out the design stream flows for Scour Calculations
        WrtScourOTContractionMethod() ' This writes out the method chosen for Scour Contraction Method

        WrtScourPierInfo() ' this write the info for the pier Angle of Attack 


        '--------------------------
        ' Scour No OT
        '--------------------------
        WrtScourNoOTGeneralInfo() ' writes information filled in on the general information form
        WrtScourNoOTSummaryInfo() ' writes information filled in Summary results Form
        WrtScourNoOTPierCoeffs() ' writes out the data entered in the Pier Coefficents form 
        '------------------
        'Scour Over Top
        '------------------
        WrtScourOTSummaryInfo() ' writes information filled in Summary results Form
        WrtScourOTGeneralInfo() ' writes information filled in on the general information form

        WrtScourOTCalcs()
        WrtScourOTPierCoeffs()
        '------------------
        ' Write Design Q Table
        '-----------------
        WrtDesignQTable()
        WrtDesignQTableMethod()

        ' The reader stops at end of file and never looks for this marker. The marker falls
        ' through its tag Select like any unknown field.
        strWrite = "END_OF_FILE"
        WriteLine(1, strWrite)
        FileClose(1) ' close project file

Exit Sub
WriteFileError:
            FileClose(1)
            MsgBox(Err.Number & ", " & Err.Description)

    End Sub
    ''' <summary>
    ''' Written only when the method text is not empty. When it is empty, loading leaves the method
    ''' box as the reset left it.
    ''' </summary>
    Public Sub WrtDesignQTableMethod()
        Dim s As String = ""

        '----------------------------------------------------
        'Write Design Q Table method text
        '----------------------------------------------------
        s = frmDesignQTable1.txtDesignQTableMethod.Text.Trim
        If s <> "" Then
            Dim ss As String = ""
            ' WriteLine puts double quotes around each string, so free text goes through
            ' ReplaceQuotes before it is written.
            ss = ReplaceQuotes(s)
            WriteLine(1, "[DESIGNQTABLEMETHOD11262013]", ss)

        End If


    End Sub
    ''' <summary>
    ''' With no rows nothing is written. Loading then keeps whatever
    ''' ResetDesignQTableOnFileOpenOrFileNew put in the table, because the clear only happens on the
    ''' first record read.
    ''' </summary>
    Public Sub WrtDesignQTable()
        '--------------------------------------------
        'This writes "DesignQTableDT" table
        '--------------------------------------------
        If DesignQTableDT.Rows.Count < 1 Then Exit Sub

        Dim item1 As String = ""
        Dim item2 As String = ""

        For Each dr As DataRow In DesignQTableDT.Rows
            '-----------------------------------------------------------
            'Get return period and Q value
            '-----------------------------------------------------------
            item1 = dr("ReturnPeriod").ToString.Trim
            item2 = dr("Q").ToString.Trim
            ' Only rows with both cells blank are dropped. A row with just a return period or just
            ' a Q is still written.
            If item1 = "" And item2 = "" Then Continue For
            WriteLine(1, "[DESIGNQTABLE11262013]", item1, item2)

        Next
    End Sub
    ''' <summary>
    ''' Rows are numbered from 0 and every cell is written, blank or not. RdScourOTPierCoeffs skips
    ''' the blank values on the way back in.
    ''' </summary>
    Public Sub WrtScourOTPierCoeffs()

        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim LastColumn As Integer = 0
        Dim s As String = ""

        LastColumn = modScourOT.DTScourPierCoefficents.Columns.Count - 1

        For Each dr As DataRow In modScourOT.DTScourPierCoefficents.Rows
            For j = 0 To LastColumn
                s = dr(j).ToString.Trim
                WriteLine(1, "[SCOUROTPIERCOEFFS]", i, j, s)

            Next
            i = i + 1
        Next


    End Sub
    ''' <summary>
    ''' Rows are numbered from 0 and columns from 0. Blank cells are written here and skipped when
    ''' read.
    ''' </summary>
    Public Sub WrtScourOTCalcs()
        Dim s As String = ""
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim LastColumn As Integer = 0

        LastColumn = modScourOT.ScourDetailsDT.Columns.Count - 1
        For Each dr As DataRow In modScourOT.ScourDetailsDT.Rows
            For j = 0 To LastColumn
                s = dr(j).ToString.Trim
                WriteLine(1, "[SCOUROTCACULATEDVALUES]", i, j, s)
            Next
            i = i + 1
        Next

    End Sub
    ''' <summary>
    ''' The row counter is incremented before the cells are written, so rows here are numbered from
    ''' 1. The summary, calculation and coefficient tables start at 0 instead, and
    ''' AddGeneralInfofromFileOpen receives these 1-based numbers.
    ''' </summary>
    Public Sub WrtScourOTGeneralInfo()
        Dim s As String = ""
        Dim LastColumn As Integer = 0
        LastColumn = modScourOT.ScourGeneralInfoDT.Columns.Count - 1
        Dim j As Integer = 0
        Dim i As Integer = 0
        For Each dr As DataRow In modScourOT.ScourGeneralInfoDT.Rows
            i = i + 1
            For j = 0 To LastColumn
                s = dr(j).ToString.Trim
                WriteLine(1, "[SCOUROTGENERALINFO]", i, j, s)

            Next
        Next

    End Sub
    ''' <summary>
    ''' Rows are numbered from 0. Blank cells are written and then skipped by the reader.
    ''' </summary>
    Public Sub WrtScourOTSummaryInfo()
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim LastColumn As Integer = 0
        Dim s As String = ""
        LastColumn = modScourOT.ScourSummaryResultsDT.Columns.Count - 1
        For Each dr As DataRow In modScourOT.ScourSummaryResultsDT.Rows
            For j = 0 To LastColumn
                s = dr(j).ToString.Trim
                WriteLine(1, "[SCOUROTSUMMARYINFO]", i, j, s)

            Next
            i = i + 1
        Next
    End Sub
    ''' <summary>
    ''' Same layout as WrtScourOTPierCoeffs, with its own tag and the modScour table: rows from 0,
    ''' every cell written.
    ''' </summary>
    Public Sub WrtScourNoOTPierCoeffs()

        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim LastColumn As Integer = 0
        Dim s As String = ""

        LastColumn = modScour.DTScourPierCoefficents.Columns.Count - 1

        For Each dr As DataRow In modScour.DTScourPierCoefficents.Rows
            For j = 0 To LastColumn
                s = dr(j).ToString.Trim
                WriteLine(1, "[SCOURNOOTPIERCOEFFS]", i, j, s)

            Next
            i = i + 1
        Next


    End Sub
    ''' <summary>
    ''' Rows are numbered from 0, as in WrtScourOTSummaryInfo.
    ''' </summary>
    Public Sub WrtScourNoOTSummaryInfo()
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim LastColumn As Integer = 0
        Dim s As String = ""
        LastColumn = modScour.ScourSummaryResultsDT.Columns.Count - 1
        For Each dr As DataRow In modScour.ScourSummaryResultsDT.Rows
            For j = 0 To LastColumn
                s = dr(j).ToString.Trim
                WriteLine(1, "[SCOURNOOTSUMMARYINFO]", i, j, s)

            Next
            i = i + 1
        Next

    End Sub
    ''' <summary>
    ''' Rows are numbered from 1 here, because the counter is incremented before the cells are
    ''' written.
    ''' </summary>
    Public Sub WrtScourNoOTGeneralInfo()
        Dim s As String = ""
        Dim LastColumn As Integer = 0
        LastColumn = modScour.ScourGeneralInfoDT.Columns.Count - 1
        Dim j As Integer = 0
        Dim i As Integer = 0

        For Each dr As DataRow In modScour.ScourGeneralInfoDT.Rows
            i = i + 1
            For j = 0 To LastColumn
                s = dr(j).ToString.Trim
                WriteLine(1, "[SCOURNOOTGENERALINFO]", i, j, s)

            Next
        Next

    End Sub
    ''' <summary>
    ''' SelectedIndex is -1 when nothing is chosen. RdScourPierInfo ignores values outside the list,
    ''' so -1 leaves the choice made by the reset.
    ''' </summary>
    Public Sub WrtScourPierInfo()
        Dim s As String = ""

        '----------------------------------------------------------
        'Write Out Angle of Attack combobox value
        '----------------------------------------------------------
        s = frmBridgePiers1.cmboAngleOfAttack.SelectedIndex
        WriteLine(1, "[SCOURPIERINFO]", s)

    End Sub
    ''' <summary>
    ''' Writes 1 when rbContractionMethod1 is checked and 0 otherwise. The reader treats any value
    ''' other than 0 as method 1. The percent text is written even when it is empty.
    ''' </summary>
    Public Sub WrtScourOTContractionMethod()
        Dim i As Integer = 0

        If frmScourOT1.rbContractionMethod1.Checked = True Then i = 1

        Dim txt As String = ""
        txt = Trim(frmScourOT1.txtFrohlichActiveFlowPercent.Text & "")

        WriteLine(1, "[SCOUROTCONTRACTIONMETHOD]", i, txt)

    End Sub
    ''' <summary>
    ''' Rows are numbered from 1 and columns from 0. The readers add 1 to the column for files whose
    ''' version is below 3, so these numbers are only placed as written when the version read is 3
    ''' or more.
    ''' </summary>
    Public Sub WrtScourOTDesignQs()


        Dim LastColumn As Integer = 0
        Dim j As Integer = 0
        Dim i As Integer = 0
        Dim s As String = ""
        LastColumn = modScourOT.ScourDesignQsDT.Columns.Count - 1

        For Each dr As DataRow In modScourOT.ScourDesignQsDT.Rows
            i = i + 1
            For j = 0 To LastColumn
                s = dr(j).ToString.Trim
                WriteLine(1, "[SCOUROTDESIGNQGRIDVALUES]", i, j, s)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Rows are numbered from 0, and every column from 0 is written.
    ''' </summary>
    Public Sub WrtScourCalcs()
        Dim s As String = ""
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim LastColumn As Integer = 0

        LastColumn = modScour.ScourDetailsDT.Columns.Count - 1
        For Each dr As DataRow In modScour.ScourDetailsDT.Rows
            For j = 0 To LastColumn
                s = dr(j).ToString.Trim
                WriteLine(1, "[SCOURCACULATEDVALUES]", i, j, s)
            Next
            i = i + 1
        Next

    End Sub
    ''' <summary>
    ''' Same encoding as WrtScourOTContractionMethod: 1 for rbContractionMethod1, 0 otherwise.
    ''' </summary>
    Public Sub WrtScourContractionMethod()
        Dim i As Integer = 0

        If frmScour1.rbContractionMethod1.Checked = True Then i = 1

        Dim txt As String = ""
        txt = Trim(frmScour1.txtFrohlichActiveFlowPercent.Text & "")

        WriteLine(1, "[SCOURCONTRACTIONMETHOD]", i, txt)

    End Sub
    ''' <summary>
    ''' Rows are numbered from 1 and columns from 0, like the other design Q grids. The readers
    ''' apply the same version shift to these columns.
    ''' </summary>
    Public Sub WrtScourDesignQs()


        Dim LastColumn As Integer = 0
        Dim j As Integer = 0
        Dim i As Integer = 0
        Dim s As String = ""
        LastColumn = modScour.ScourDesignQsDT.Columns.Count - 1

        For Each dr As DataRow In modScour.ScourDesignQsDT.Rows
            i = i + 1
            For j = 0 To LastColumn
                s = dr(j).ToString.Trim
                WriteLine(1, "[SCOURDESIGNQGRIDVALUES]", i, j, s)
            Next
        Next


    End Sub
    ''' <summary>
    ''' All three boxes go in one record and are written even when empty, so loading always
    ''' overwrites all three boxes.
    ''' </summary>
    Public Sub WrtSoilClassD50()
        '----------------------------------------------------------------------------------
        'Write soil class, D50 and D95 from soil D50 form 
        '----------------------------------------------------------------------------------
        Dim soilclass As String = ""
        Dim d50 As String = ""
        Dim d95 As String = ""

        soilclass = Trim(frmSoilD50_1.txtSoilClass.Text & "")
        d50 = Trim(frmSoilD50_1.txtD50.Text & "")
        d95 = Trim(frmSoilD50_1.txtD95.Text & "")


        WriteLine(1, "[SOILCLASSD50]", soilclass, d50, d95)

    End Sub
    ''' <summary>
    ''' Rows are numbered from 0. Column 0 is never written, so it is not restored from the file.
    ''' The reader loads these records only when VersionNumber is 2 or more.
    ''' </summary>
    Public Sub WrtBackWaterOTCalcs()

        Dim s As String = ""
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim LastColumn As Integer = 0

        LastColumn = modBackwaterOT.BackwaterCalcsDT.Columns.Count - 1
        For Each dr As DataRow In modBackwaterOT.BackwaterCalcsDT.Rows
            For j = 1 To LastColumn ' note starts with 1 because TR is column 0 and is not needed
                s = dr(j).ToString.Trim
                WriteLine(1, "[BACKWATEROVERTOPCACULATEDVALUES]", i, j, s)
            Next
            i = i + 1
        Next

    End Sub
    ''' <summary>
    ''' Rows are numbered from 1 and columns from 0. On load the column is shifted by one for
    ''' versions below 3.
    ''' </summary>
    Public Sub WrtBWOTDesignQs()

        Dim LastColumn As Integer = 0
        Dim j As Integer = 0
        Dim i As Integer = 0
        Dim s As String = ""
        LastColumn = modBackwaterOT.BackwaterDesignQsDT.Columns.Count - 1

        For Each dr As DataRow In modBackwaterOT.BackwaterDesignQsDT.Rows
            i = i + 1
            For j = 0 To LastColumn
                s = dr(j).ToString.Trim
                WriteLine(1, "[BACKWATEROVERTOPDESIGNQGRIDVALUES]", i, j, s)
            Next
        Next

    End Sub
    ''' <summary>
    ''' Goes through ReplaceQuotes because WriteLine quotes the string. It is written even when
    ''' empty.
    ''' </summary>
    Public Sub WrtRoadGradeSkewR()

        Dim SkewValue As String = ""
        SkewValue = Trim(ReplaceQuotes(frmOverFlowProfile1.txtFlowSkewR.Text.Trim))
        WriteLine(1, "[ROADGRADESKEWR]", SkewValue)

    End Sub
    ''' <summary>
    ''' The sequence number counts written rows only, starting at 1, so it has no gaps. The reader
    ''' reads it and throws it away, appending rows in file order.
    ''' </summary>
    Public Sub WrtRoadGradeProfileR()

        Dim i As Integer = 0
        Dim Station As String = ""
        Dim Elev As String = ""
        For Each dr As DataRow In RightRoadGradeProfileDT.Rows
            Station = dr(0).ToString.Trim
            Elev = dr(1).ToString.Trim
            If Station = "" And Elev = "" Then Continue For
            i = i + 1
            WriteLine(1, "[ROADGRADEPROFILEDATAPOINTR]", i, Station, Elev)
        Next

    End Sub
    ''' <summary>
    ''' Written even when the box is empty, so loading always overwrites the left skew box.
    ''' </summary>
    Public Sub WrtRoadGradeSkew()
        '----------------------------------------------------------------------------
        'Write the value entered for the road grade profile overtopping
        '----------------------------------------------------------------------------
        Dim SkewValue As String = ""
        SkewValue = Trim(ReplaceQuotes(frmOverFlowProfile1.txtFlowSkew.Text.Trim))
        WriteLine(1, "[ROADGRADESKEW]", SkewValue)

    End Sub
    ''' <summary>
    ''' Rows with both cells blank are skipped, and the sequence number counts only the rows
    ''' written. RdRoadGradeProfile appends rows in file order and does not use the number.
    ''' </summary>
    Public Sub WrtRoadGradeProfile()

        Dim i As Integer = 0
        Dim Station As String = ""
        Dim Elev As String = ""

        For Each dr As DataRow In LeftRoadGradeProfileDT.Rows
            Station = dr(0).ToString.Trim
            Elev = dr(1).ToString.Trim
            If Station = "" And Elev = "" Then Continue For
            i = i + 1
            WriteLine(1, "[ROADGRADEPROFILEDATAPOINT]", i, Station, Elev)

        Next

    End Sub
    ''' <summary>
    ''' Three numbers come before each value. k counts non-empty rows from 1, i is the 1-based
    ''' position of the row in the table, and j is the 0-based column. Only non-empty cells are
    ''' written. For example, if table rows 1 and 3 hold data and row 2 is blank, the cells of row 3
    ''' are written with k = 2 and i = 3. RdValleyStageCalcs places each cell by i and j and does
    ''' not use k.
    ''' </summary>
    Public Sub WrtValleyStageCalcs()
        '-----------------------------------------------------------------------------
        'write the contents of the valley stage calc table grid
        '-----------------------------------------------------------------------------
        Dim RowHasData As Boolean = False
        Dim LastColumn As Integer = 0
        Dim TempTrimVar As String = ""
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim k As Integer = 0
        '----------------------------------------------------------------------------------------
        'Write all row,column information from table to file
        '----------------------------------------------------------------------------------------
        LastColumn = ValleyStageCalcsDataTable.Columns.Count - 1



        For Each dr As DataRow In ValleyStageCalcsDataTable.Rows
            ' i counts every table row, blank or not, so the row position written matches the
            ' table position.
            i = i + 1
            RowHasData = False
            For j = 0 To LastColumn
                TempTrimVar = dr(j).ToString.Trim
                If TempTrimVar <> "" Then
                    RowHasData = True
                    k = k + 1
                    Exit For
                End If
            Next
            If RowHasData = True Then
                For j = 0 To LastColumn
                    TempTrimVar = dr(j).ToString.Trim
                    TempTrimVar = dr(j).ToString.Trim
                    If TempTrimVar <> "" Then
                        WriteLine(1, "[VALLEYSTAGECALCSGRIDDATA]", k, i, j, TempTrimVar)
                    End If
                Next
            End If
        Next


End Sub
    ''' <summary>
    ''' Rows are numbered from 0. Column 0 is not written, so on load it is not filled from the
    ''' file.
    ''' </summary>
    Public Sub WrtBackWaterCalcs()

        Dim s As String = ""
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim LastColumn As Integer = 0

        LastColumn = modBackWater.BackwaterCalcsDT.Columns.Count - 1
        For Each dr As DataRow In modBackWater.BackwaterCalcsDT.Rows
            For j = 1 To LastColumn ' note starts with 1 because TR is Q0 is not needed
                s = dr(j).ToString.Trim
                WriteLine(1, "[BACKWATERCACULATEDVALUES]", i, j, s)
            Next
            i = i + 1
        Next

    End Sub
    ''' <summary>
    ''' Rows are numbered from 1 and columns from 0, with every cell written. RdDesignQs adds 1 to
    ''' the column for files below version 3.
    ''' </summary>
    Public Sub WrtDesignQs()

        Dim LastColumn As Integer = 0
        Dim j As Integer = 0
        Dim i As Integer = 0
        Dim s As String = ""
        LastColumn = modBackWater.BackwaterDesignQsDT.Columns.Count - 1


        For Each dr As DataRow In modBackWater.BackwaterDesignQsDT.Rows
            i = i + 1
            For j = 0 To LastColumn
                s = dr(j).ToString.Trim
                WriteLine(1, "[BACKWATERDESIGNQGRIDVALUES]", i, j, s)
            Next
        Next
    End Sub
    ''' <summary>
    ''' The three values are saved as the text in the boxes, without any check that they are numbers
    ''' or in order.
    ''' </summary>
    Public Sub WrtRatingCurveParameters()
        '--------------------------------------------------------------------------------------
        'This writes the various start, end and increment for the valley rating curve
        '---------------------------------------------------------------------------------------
        Dim startelev As String = ""
        Dim endelev As String = ""
        Dim Increment As String = ""

        startelev = Trim(frmValleyRatingCurve1.txtStartElev.Text)
        endelev = Trim(frmValleyRatingCurve1.txtEndElev.Text)
        Increment = Trim(frmValleyRatingCurve1.txtIncrement.Text)

        WriteLine(1, "[RATINGCURVEPARAMETERS]", startelev, endelev, Increment)

    End Sub
    ''' <summary>
    ''' The slope is taken from a label, so the value saved is whatever that label showed at the
    ''' moment of saving.
    ''' </summary>
    Public Sub WrtValleyToBridgeSlopeDistance()
        '--------------------------------------------------
        'This writes out the Valley To Bridge channel slope and distance
        '--------------------------------------------------
        Dim copyChannelSlope As String = ""
        Dim ValleyToBridgeDistance As String = ""

        copyChannelSlope = Trim(frmBridgeRiverValley1.lblCopyChannelSlope.Text)
        ValleyToBridgeDistance = Trim(frmBridgeRiverValley1.txtValleyToBridgeDistance.Text)
        WriteLine(1, "[VALLEYTOBRIDGESLOPEANDDISTANCE]", copyChannelSlope, ValleyToBridgeDistance)
    End Sub
    Public Sub WrtDatums()
        '---------------------------------------------------------------------
        'This writes out a Datum and then conpensates for it in valley tailwater rating curves and for bridge X section
        '---------------------------------------------------------------------
        Dim Datum0 As String = ""
        Dim Datum1 As String = ""

        Datum0 = Trim(frmBridgeRiverValley1.txtDatum0.Text)
        Datum1 = Trim(frmBridgeRiverValley1.txtDatum1.Text)

        WriteLine(1, "[BRIDGEVALLEYDATUMS]", Datum0, Datum1)

    End Sub
    Public Sub WrtBridgeRiverValleyOffSets()
        '---------------------------------------
        'Write out River and Bridge X section for Offsetting River Bridge X section
        '---------------------------------------
        Dim ChannelStation0 As String = ""
        Dim ChannelStation1 As String = ""
        Dim Adjustment As String = ""

        ChannelStation0 = Trim(frmBridgeRiverValley1.txtChannelStation0.Text)
        ChannelStation1 = Trim(frmBridgeRiverValley1.txtChannelStation1.Text)
        Adjustment = Trim(frmBridgeRiverValley1.txtElevAdjustment.Text)

        WriteLine(1, "[BRIDGERIVERVALLEYOFFSETS]", ChannelStation0, ChannelStation1, Adjustment)

    End Sub
    Public Sub WrtRiverBridgeAngle()
        '----------------------------------------
        'This writes out the angle or river bridge data
        '----------------------------------------
        Dim riverbridgeAngle As String = ""
        riverbridgeAngle = Trim(frmBridgeRiverValley1.txtBridgeRiverAngle.Text)

        WriteLine(1, "[RIVERBRIDGEANGLEDEGREE]", riverbridgeAngle)


    End Sub
    ''' <summary>
    ''' Piers are written in ascending order through SortedIndex, which is indexed from 1 here. The
    ''' reader adds them in file order. The length record must stay directly before its pier record,
    ''' because RdPiers uses the length from the record read just before it.
    ''' </summary>
    Public Sub WrtPiers()
        Const PierLength As String = "[PIERDATAPIERLENGTH]"
        Const PierDataString As String = "[PIERDATALAKOTASOUIX]"
        Dim i As Integer = 0
        Dim j As Integer = 0

        '-----------------------------------------
        'Write the pier information out to file
        '-----------------------------------------

        Piers.SortAscending()
        For i = 1 To Piers.NumActivePiers ' written out data in ascending order
            j = Piers.SortedIndex(i)
            WriteLine(1, PierLength, Piers.PierLength(j))
            ' RdPiers reads these four fields as three Doubles and an Integer, in this order.
            WriteLine(1, PierDataString, Piers(j), Piers.PierTOP(j), Piers.PierWidth(j), Piers.PierType(j))
        Next

    End Sub
    Public Sub WrtLowStructureElevation()
        '---------------------------------------------
        'Write the low structure elevation
        '---------------------------------------------
        Dim LowSElev As String = ""
        LowSElev = Trim(frmBridgeCrossSection1.txtLowStructureElevation.Text)
        WriteLine(1, "[BRIDGELOWSTRUCTUREELEVATION]", LowSElev)
    End Sub
    ''' <summary>
    ''' SelectedIndex is -1 when no type is chosen. RdBridgeAbutmentType ignores indexes outside the
    ''' list, so -1 leaves the type chosen by the reset.
    ''' </summary>
    Public Sub WrtBridgeAbutmentType()
        Dim TypeIndex As Integer = 0
        '-------------------------------------------------------
        'Write the bridge abutment type to file
        '-------------------------------------------------------
        TypeIndex = frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex
        WriteLine(1, "[TYPEOFBRIDGEABUTMENTS]", TypeIndex)
    End Sub
    Public Sub WrtBridgeAbutScourPlotElev()
        '----------------------------------------------------------
        'Write bridge Abutment Data Scoure Plot Elevations
        '----------------------------------------------------------
        Dim ScourElevs(1) As String

        ScourElevs(0) = Trim(frmBridgeCrossSection1.txtScourPlotLeftAbutElev.Text)
        ScourElevs(1) = Trim(frmBridgeCrossSection1.txtScourPlotRightAbutElev.Text)

        WriteLine(1, "[BRIDGEABUTMENTDATASCOURPLOTEVAL]", ScourElevs(0), ScourElevs(1))

    End Sub
    Public Sub WrtBridgeDeckData()
        '-------------------------------------------------------
        'Write the various Low Bridge Deck Cell Data Values
        '-------------------------------------------------------
        Dim BridgeDecks(3) As String

        BridgeDecks(0) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentStation.Text)
        BridgeDecks(1) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentStation.Text)
        BridgeDecks(2) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentElevation.Text)
        BridgeDecks(3) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentElevation.Text)

        WriteLine(1, "[BRIDGELOWERDECKABUTMENTDATA]", BridgeDecks(0), BridgeDecks(1), BridgeDecks(2), BridgeDecks(3))


    End Sub
    ''' <summary>
    ''' Rows with both station and elevation blank are skipped, so the sequence numbers have no
    ''' gaps. RdBridgeXSectionData reads the number and throws it away, appending rows in file
    ''' order.
    ''' </summary>
    Public Sub WrtBridgeXSectionData()

        Const BridgeCrossSectionData As String = "[BRIDGEXSECTIONDATAPOINT]"
        Dim i As Integer = 0
        Dim ColumnCount As Integer
        Dim StationStr As String = 0
        Dim ElevStr As String = 0
        Dim LastColumn As Integer

        ColumnCount = 0
        i = 0
        LastColumn = BridgeCrossSectionDataTable.Columns.Count - 1
        '-------------------------------------------
        'Write out all of the Bridge X Section
        '-------------------------------------------
        For Each dr As DataRow In BridgeCrossSectionDataTable.Rows
            StationStr = dr(0).ToString.Trim
            ElevStr = dr(1).ToString.Trim
            ' if both the Station and the Elevation are BLANK then skip this row
            If StationStr = "" And ElevStr = "" Then Continue For
            i = i + 1
            WriteLine(1, BridgeCrossSectionData, i, StationStr, ElevStr)

        Next


    End Sub
#Region "Write Flood Way data to file"
    '-------------------------------------------------------------------------------------------
    '<Summary>
    'Arrays: FloodwayCalcs, FloodwayCalcsUsed, FloodwayEncroachments, FloodwayCalcParms
    '</summary>
    '-------------------------------------------------------------------------------------------


    Public Sub WrtFloodwayCalcs()
        '------------------------------------------------------------------------------------------------------------
        'This routine writes the FloodwayCalcs Database table to the project file when saving the project.
        '------------------------------------------------------------------------------------------------------------
        Dim LastColumn As Integer = 0
        Dim j As Integer = 0
        Dim i As Integer
        Dim s As String = ""
        i = 0
        LastColumn = FloodwayCalcsDataTable.Columns.Count - 1

        ' Rows are numbered from 0 and column 0 is skipped. Blank cells are not written, so the
        ' file holds only the filled cells of columns 1 and up.
        For Each dr As DataRow In FloodwayCalcsDataTable.Rows
            For j = 1 To LastColumn
                s = dr(j).ToString.Trim
                If s <> "" Then WriteLine(1, "[FLOODWAYCACULATEDVALUES]", i, j, s)
            Next
            i = i + 1
        Next
    End Sub
    ''' <summary>
    ''' These are label texts that show what the last calculation used. They are saved and restored
    ''' as text and may differ from the input boxes written by WrtFloodwayCalcParameters.
    ''' </summary>
    Public Sub WrtFloodwayCalcParametersUsed()
        '-------------------------------------------------------------------------------------
        'Floodway Calc Parameters Used are written to the project file.
        '-------------------------------------------------------------------------------------
        Dim AllowableRise As String = ""
        Dim CompMode As String = ""
        Dim LeftESTA As String = ""
        Dim RightESTA As String = ""
        AllowableRise = Trim(frmFloodway1.lblAllowableRise.Text)
        CompMode = Trim(frmFloodway1.lblCompMode.Text)
        LeftESTA = Trim(frmFloodway1.lblEncroachmentManStationLeft.Text)
        RightESTA = Trim(frmFloodway1.lblEncroachmentManStationRight.Text)

        WriteLine(1, "[FLOODWAYCALCPARMSUSED]", AllowableRise, CompMode, LeftESTA, RightESTA)

    End Sub
    Public Sub WrtFloodwayCalcParameters()
        '-------------------------------------------------------------------------------------
        'Write the following floodway calc parameters to the project file when saving a project
        '-------------------------------------------------------------------------------------
        Dim AllowableRise As String = ""
        Dim CompMode As Integer = 0
        Dim LeftESTA As String = ""
        Dim RightESTA As String = ""
        AllowableRise = Trim(frmFloodway1.txtAllowableRise.Text)
        CompMode = 0
        ' 1 means encroachment stations were typed in; anything else is written as 0.
        ' RdFloodwayCalcParameters treats any value other than 1 as the find option.
        If frmFloodway1.radbtnInputEncroachmentStations.Checked = True Then CompMode = 1
        LeftESTA = Trim(frmFloodway1.txtLeftEncroachmentStation.Text)
        RightESTA = Trim(frmFloodway1.txtRightEncroachmentStation.Text)

        WriteLine(1, "[FLOODWAYCALCPARMS]", AllowableRise, CompMode, LeftESTA, RightESTA)

    End Sub
    ''' <summary>
    ''' A row is written only when some column from 1 up holds text; text in column 0 alone does not
    ''' count. Rows keep their table position plus 1, so skipped rows leave gaps. For example, data
    ''' in table rows 0 and 2 gives records for rows 1 and 3. Column 0 is written untrimmed, and the
    ''' other columns are trimmed.
    ''' </summary>
    Public Sub WrtFloodwayDesignQs()
        '------------------------------------------
        'Write the design flood qs 
        '------------------------------------------
        Dim row As DataRow
        Dim LastColumn As Integer
        Dim LastRow As Integer
        Dim i As Integer
        Dim ColumnString() As String
        Dim HasData As Boolean
        Dim j As Integer


        LastColumn = FloodwayDesignQsDataTable.Columns.Count - 1
        LastRow = FloodwayDesignQsDataTable.Rows.Count - 1
        Dim s As String = ""
        ReDim ColumnString(LastColumn)
        HasData = False

        i = 0
        j = 0

        For i = 0 To LastRow
            row = FloodwayDesignQsDataTable.Rows(i) ' i = row number
            HasData = False
            ' ColumnString is reused from row to row. Every column from 1 up is assigned before it
            ' is written, so no value carries over from the previous row.
            For j = 1 To LastColumn
                ColumnString(j) = row(j).ToString.Trim
                If ColumnString(j) <> "" Then HasData = True
            Next j
            If HasData = True Then
                j = 0
                ColumnString(j) = row(j).ToString
                WriteLine(1, "[FLOODWAYDESIGNQGRIDVALUES]", i + 1, j, ColumnString(j))

                For j = 1 To LastColumn
                    WriteLine(1, "[FLOODWAYDESIGNQGRIDVALUES]", i + 1, j, ColumnString(j))

                Next j
            End If


        Next i

    End Sub
    Public Sub WrtValleyOverBanks()
        '----------------------------------------------------------------------------------
        'Write out the valley overbank distances, left and right 
        '----------------------------------------------------------------------------------

        Dim LOBS As String = Trim(frmValleyCrossSection1.txtLeftOverBankStation.Text) & ""

        Dim ROBS As String = Trim(frmValleyCrossSection1.txtRightOverBankStation.Text) & ""

        WriteLine(1, "[VALLEYOVERBANKDATA]", LOBS, ROBS)

    End Sub
    ''' <summary>
    ''' Record type 1 is a tailwater point: the type, a sequence number from 1, then station,
    ''' elevation and Manning n. Type 4 carries only the channel slope. RdValleyCrossSectionInfo
    ''' reads a different number of fields for each type, so the type must stay the first field
    ''' after the tag.
    ''' </summary>
    Public Sub WrtValleyCrossSectionInfo()
        '-----------------------------------------
        'Write out Valley Cross-section Information
        '-----------------------------------------
        Dim i As Integer = 0
        Dim StationStr0 As String = ""
        Dim ElevStr0 As String = ""
        Dim MannignString0 As String = ""
        '----------------------------------------------------
        'Write out Tailwater Cross Section information
        '----------------------------------------------------
        For Each dr As DataRow In TWDataTable.Rows
            ' A point is skipped only when all three of its cells are blank. A point with any one
            ' cell filled is saved.
            StationStr0 = dr("Station").ToString.Trim
            ElevStr0 = dr("Elevation").ToString.Trim
            MannignString0 = dr("ManningN").ToString.Trim
            '-----------------------------------------------------------------------
            'if the Station0, Elevation0, Manning0 are all BLANK then skip this row
            '-----------------------------------------------------------------------
            If StationStr0 = "" And ElevStr0 = "" And MannignString0 = "" Then Continue For
            '------------------------------------------------------------
            'Write the original values for the Station Elevation and Manning N
            'in the Table
            '------------------------------------------------------------
            StationStr0 = ReplaceQuotes(StationStr0)
            ElevStr0 = ReplaceQuotes(ElevStr0)
            MannignString0 = ReplaceQuotes(MannignString0)
            i = i + 1
            WriteLine(1, "[CROSSSECTIONDATA]", 1, i, StationStr0, ElevStr0, MannignString0)

        Next

        StationStr0 = frmValleyCrossSection1.txtChannelSlope.Text.Trim
        StationStr0 = ReplaceQuotes(StationStr0)
        ' Written after all points, even when the slope box is empty.
        WriteLine(1, "[CROSSSECTIONDATA]", 4, StationStr0)

    End Sub
    Public Sub WrtSiteIDAddComments()
        '-------------------------------------------------------------------------------------
        'Writeout additional comment from Site ID Form
        '-------------------------------------------------------------------------------------
        Dim Temp1 As String = ReplaceQuotes(frmSiteIdentification1.txtAdditionalComments.Text.Trim)
        WriteLine(1, "[SITEIDADDITIONALCOMMENTS]", Temp1)

    End Sub
    Public Sub WrtSiteIDDate()
        '-------------------------------------------------------------------------------------
        'Writeout date on Site ID Form which is a date/time picker
        '-------------------------------------------------------------------------------------
        Dim DateString As String = frmSiteIdentification1.DateTimePicker1.Value
        ' Converting the picker Date to a String uses the current culture's format. RdSiteIDDate
        ' parses it with IsDate and CDate under the reading machine's culture, and leaves the
        ' picker unchanged when the text does not parse.
        WriteLine(1, "[SITEIDPROJECTDATE]", DateString)

    End Sub
    ''' <summary>
    ''' The keys 0 to 8 and 12 are the ones RdSiteIDOther maps back to text boxes. Keys 9 to 11 are
    ''' never written. Each value is written even when it is empty.
    ''' </summary>
    Public Sub WrtSiteIDOther()
        '-------------------------------------------------------------------------------------
        'Writeout SiteIDOtherInfo to file from the text boxes on the Site ID Form
        '-------------------------------------------------------------------------------------
        Dim i As Integer
        Dim DText As String = ""
        Dim s As String
        i = 0
        s = "[SITEIDOTHERINFO]"
        i = 0
        '-------------------------------------------------------------------------------------
        DText = frmSiteIdentification1.txtDesignNumber.Text.Trim
        WriteLine(1, s, i, ReplaceQuotes(DText))
        '-------------------------------------------------------------------------------------
        i = 1
        DText = frmSiteIdentification1.txtProjectNumber.Text.Trim
        WriteLine(1, s, i, ReplaceQuotes(DText))
        '-------------------------------------------------------------------------------------
        i = 2
        DText = frmSiteIdentification1.txtDesignedBy.Text.Trim
        WriteLine(1, s, i, ReplaceQuotes(DText))
        '-------------------------------------------------------------------------------------
        i = 3
        DText = frmSiteIdentification1.txtOver.Text.Trim
        WriteLine(1, s, i, ReplaceQuotes(DText))
        '-------------------------------------------------------------------------------------
        i = 4
        DText = frmSiteIdentification1.txtFileNumber.Text.Trim
        WriteLine(1, s, i, ReplaceQuotes(DText))
        '-------------------------------------------------------------------------------------
        i = 5
        DText = frmSiteIdentification1.txtQuarter.Text.Trim
        WriteLine(1, s, i, ReplaceQuotes(DText))
        '-------------------------------------------------------------------------------------
        i = 6
        DText = frmSiteIdentification1.txtSection.Text.Trim
        WriteLine(1, s, i, ReplaceQuotes(DText))
        '-------------------------------------------------------------------------------------
        i = 7
        DText = frmSiteIdentification1.txtTownship.Text.Trim
        WriteLine(1, s, i, ReplaceQuotes(DText))
        '-------------------------------------------------------------------------------------
        i = 8
        DText = frmSiteIdentification1.txtRange.Text.Trim
        WriteLine(1, s, i, ReplaceQuotes(DText))
        '-------------------------------------------------------------------------------------
        i = 12
        DText = frmSiteIdentification1.txtProjectTitle.Text.Trim
        WriteLine(1, s, i, ReplaceQuotes(DText))
        '-------------------------------------------------------------------------------------


    End Sub
#Region " Cod e to write out ProjectDataCountyText "
    ''' <summary>
    ''' RdSiteIDCounty puts this text back into the combo box untrimmed.
    ''' </summary>
    Public Sub WrtSiteIDCounty()
        '----------------------------------------------------------------------------------
        'Writeout County information
        '----------------------------------------------------------------------------------
        Dim CountyText As String = Trim(frmSiteIdentification1.cmboCounty.Text)
        WriteLine(1, "[SITEIDCOUNTY]", ReplaceQuotes(CountyText))
    End Sub
#End Region
#End Region


#Region "Open Project File"
    ''' <summary>
    ''' Precondition: the caller has already opened the file as number 1 for input, and this routine
    ''' closes it. Every form is reset first. Records are then applied in whatever order they
    ''' appear, because each tag names its own target. The reset clears HaveOpenFile and
    ''' FullFileName, which are set again below.
    ''' </summary>
    Public Sub OpenAZallerelBridgeHydraulicsDataFile(ByVal TheFileName As String)
        '-----------------------------------------------------------------------------
        'This routine reads in all the infromation from a good quanovio project file
        'and then writes the data into the correct file
        '-----------------------------------------------------------------------------
        GotDesignQTableData = False ' no Design Q Table data yet
        Dim a As Double
        Dim strReadString As String
        Dim FirstLine As String = ""
        Dim temp As String = ""
        strReadString = ""

        '--------------------------------------------
        'Reset All Variables on all Forms
        '--------------------------------------------
        Call ResetProjectOnFileOpenOrFileNew()
        ' A length left over from an earlier load must not attach to the first pier of this file.
        PierLengthScour = 0
        '-----------------------------
        'data file opened or created
        '-----------------------------
        HaveOpenFile = True ' sets the openfile variable to true so the VB program knows you have a viable file open
        FullFileName = TheFileName  ' set fullFileName to the file you are wanting to open
        '-----------------------------------------------
        'need to figure out what item is next in file
        '-----------------------------------------------
        Input(1, FirstLine)
        ' The first field was read only to step past it. Only this second field is tried as a
        ' version. When it is not numeric, VersionNumber stays 0. Convert.ToInt32 rounds to the
        ' nearest whole number with halves going to even, so "3.0" gives 3 and "2.5" gives 2.
        Input(1, temp)
        VersionNumber = 0
        If Double.TryParse(temp, a) = True Then
            VersionNumber = Convert.ToInt32(a)

        End If
        ' Going to the end-of-file test first means a file that ends right after the header reads
        ' nothing more.
        GoTo EndReadData

ReadData:
        ' Input reads one comma- or line-separated field per pass. A field that matches no Case is
        ' dropped, so the fields of unknown or skipped records are used up one per pass. A data
        ' field whose text equals a tag would be taken as that tag.
        Input(1, strReadString)
        temp = strReadString.Trim

        '---------------------------------------------------------------------
        'Once you know what information is up next in data file, then read in
        '---------------------------------------------------------------------
        Select Case temp
                '-------------------------------------------------------------------------------------
                'Read in all the Site Identification Information for the Project identification Form
                '------------------------------------------------------------------------------------
            Case "[SITEIDCOUNTY]"
                Call RdSiteIDCounty() 'this reads in the county information for the "Site ID Form"
            Case "[SITEIDOTHERINFO]"
                Call RdSiteIDOther() 'this reads in all other information for the "Site ID Form"
            Case "[SITEIDPROJECTDATE]"
                Call RdSiteIDDate() 'this reads in the date for the "site ID Form"
            Case "[SITEIDADDITIONALCOMMENTS]"
                Call RdSiteIDAddComments() 'reads in bottom comments from the "Site ID Form"
                '-------------------------------------------------------------------------------------------
                'Read in all the Data Cross-sectional for Valley and BackWater Options on Valley Form
                '------------------------------------------------------------------------------------------
            Case "[CROSSSECTIONDATA]"
                Call RdValleyCrossSectionInfo() ' Reads in All of the VAlley X-section information from file
            Case "[VALLEYOVERBANKDATA]"
                Call RdValleyOverBanks() 'reads in the left and right overbank stations
                '--------------------------------------------------------------------------------------
                'Get the Valley Rating Curve Data
                '--------------------------------------------------------------------------------------
            Case "[RATINGCURVEPARAMETERS]"
                Call RdRatingCurveParameters() 'reads the parameters needed to build a rating curve
                '--------------------------------------------------------------------------------------
                'Get the Valley Stage Calcs Data
                '--------------------------------------------------------------------------------------
            Case "[VALLEYSTAGECALCSGRIDDATA]"
                Call RdValleyStageCalcs()
                '------------------------------------------------------------------------------------
                'Need to load in Design Q Data that is stored in DataGridFormat
                '------------------------------------------------------------------------------------------
            Case "[FLOODWAYDESIGNQGRIDVALUES]"
                Call RdFloodwayDesignQs() ' reads in the all the Floodway Data
            Case "[FLOODWAYCALCPARMS]"
                Call RdFloodwayCalcParameters() ' reads in the floodway calculation parameters
                '------------------------------------------------------------------------------------------
                'Need to load in Floodway Calculation and Floodway Calculation Parameters and Encroachment
                'Data thats stored in a DataGridFormat that is stored in DataTable
                '------------------------------------------------------------------------------------------
            Case "[FLOODWAYCALCPARMSUSED]"
                Call RdFloodwayCalcParametersUsed()
            Case "[FLOODWAYCACULATEDVALUES]"
                Call RdFloodwayCalcs()
                '-------------------------------------------------------------------------------------------------------------------------------------------
                'Bridge X Section Data, Lower Deck Abutment, Abutment Scour and Deck Lower Data
                '-------------------------------------------------------------------------------------------------------------------------------------------
            Case "[BRIDGEXSECTIONDATAPOINT]"
                Call RdBridgeXSectionData()
            Case "[BRIDGELOWERDECKABUTMENTDATA]"
                Call RdBridgeDeckData()
            Case "[BRIDGEABUTMENTDATASCOURPLOTEVAL]"
                Call RdBridgeAbutScourPlotElev()
                ' ----------------------------------------------------------------------------------------------------------------------------------------------
                'Read in Low Structure Elevation, Abutment Type and Pier Data
                '-------------------------------------------------------------------------------------------------
            Case "[TYPEOFBRIDGEABUTMENTS]"
                Call RdBridgeAbutmentType()
            Case "[BRIDGELOWSTRUCTUREELEVATION]"
                Call RdLowStructureElevation()
            ' This record only stores PierLengthScour, for the [PIERDATALAKOTASOUIX] record that
            ' follows it.
            Case "[PIERDATAPIERLENGTH]"
                Call RdPierLength() ' this reads the next value as the pier length
            Case "[PIERDATALAKOTASOUIX]"
                Call RdPiers() 'This reads in all of the pier data points for each pier 
            Case "[RIVERBRIDGEANGLEDEGREE]"
                Call RdRiverBridgeAngle()
            Case "[BRIDGEVALLEYDATUMS]"
                Call RdDatums()
            Case "[BRIDGERIVERVALLEYOFFSETS]"
                Call RdBridgeRiverValleyOffSets() ' reads in Bridge stations and adjustment from Valley Station
            Case "[VALLEYTOBRIDGESLOPEANDDISTANCE]"
                Call RdValleyToBridgeSlopeDistance() ' reads in the inforomation for the Valley to Bridge Tab
                '-------------------------------------------------------------------------------------------------------------
                'Need to read in Left and Right Roadway Profile Information
                '-------------------------------------------------------------------------------------------------------------

            Case "[ROADGRADEPROFILEDATAPOINT]"
                Call RdRoadGradeProfile()
            Case "[ROADGRADESKEW]"
                Call RdRoadGradeSkew()
            Case "[ROADGRADEPROFILEDATAPOINTR]"
                Call RdRoadGradeProfileR()
            Case "[ROADGRADESKEWR]"
                Call RdRoadGradeSkewR()
            Case "[BACKWATERDESIGNQGRIDVALUES]"
                Call RdDesignQs()
            Case "[BACKWATERCACULATEDVALUES]"
                Call RdBackWaterCalcs()
                '-------------------------------------------------------------------------------------------------------------
                'Need to read in Backwater Over Top Design Q Data Grid Values
                '-------------------------------------------------------------------------------------------------------------
            Case "[BACKWATEROVERTOPDESIGNQGRIDVALUES]"
                Call RdBWOTDesignQs()
            Case "[BACKWATEROVERTOPCACULATEDVALUES]"
                ' Below version 2 this call is skipped. The three fields after the tag are then
                ' used up as unknown fields on later passes.
                If VersionNumber >= 2 Then Call RdBackWaterOTCalcs()
                '-------------------------------------------------------------------------------------------------------------
                'Need to read in DATA for Soil D50 Form which is stored in text boxes in the form itself
                '-------------------------------------------------------------------------------------------------------------
            Case "[SOILCLASSD50]"
                Call RdSoilClassD50()

                '-------------------------------------------------------------------------------------------------------------
                'Scour Calculations
                '-------------------------------------------------------------------------------------------------------------
            Case "[SCOURDESIGNQGRIDVALUES]"
                Call RdScourDesignQs()
            Case "[SCOURCONTRACTIONMETHOD]"
                Call RdScourContractionMethod()
            Case "[SCOURPIERINFO]"
                Call RdScourPierInfo() ' This reads in the input choice for the type of pier Angle of Attack for calculations

                '--------------------------
                'Scour No OT Forms
                '---------------------------
            Case "[SCOURNOOTGENERALINFO]"
                Call RdScourNoOTGeneralInfo()
            Case "[SCOURNOOTSUMMARYINFO]"
                Call RdScourNoOTSummaryInfo()
            Case "[SCOURCACULATEDVALUES]"
                Call RdScourCalcs()
            Case "[SCOURNOOTPIERCOEFFS]"
                Call RdScourNoOTPierCoeffs()
                '--------------------
                'Scour OT Forms
                '--------------------
            Case "[SCOUROTDESIGNQGRIDVALUES]"
                Call RdScourOTDesignQs()
            Case "[SCOUROTCONTRACTIONMETHOD]"
                Call RdScourOTContractionMethod()
            Case "[SCOUROTGENERALINFO]"
                Call RdScourOTGeneralInfo()
            Case "[SCOUROTSUMMARYINFO]"
                Call RdScourOTSummaryInfo()
            Case "[SCOUROTCACULATEDVALUES]"
                Call RdScourOTCalcs()
            Case "[SCOUROTPIERCOEFFS]"
                Call RdScourOTPierCoeffs()

                '------------------
                ' Design Q Table
                '-----------------
            Case "[DESIGNQTABLE11262013]"
                Call RdDesignQTable() ' reads in Design Q Table Data
            Case "[DESIGNQTABLEMETHOD11262013]"
                Call RdDesignQTableMethod() ' read in Design Q Method Text


        End Select

EndReadData:

        ' End of file is checked only between records. A record cut short by the end of the file
        ' raises an error inside its reader. A reader without its own handler passes that error
        ' out of this routine before FileClose runs.
        If EOF(1) = False Then
            GoTo ReadData
        End If


        FileClose(1)

        ' These run only after every record is read, so they see every pier and the channel slope,
        ' wherever those records sat in the file.
        UpdateThePierGrid()
        UpdateforValleyChannelSlopeChange() ' loads up tailwater and selects tailwater from rating curve

    End Sub
#Region " Modules to Read Data from Bridge Files"
    ''' <summary>
    ''' On error the method text stays as it was and nothing is reported.
    ''' </summary>
    Public Sub RdDesignQTableMethod()
        '----------------------------------------------------
        'Read in design q table method text
        '----------------------------------------------------
        On Error GoTo EndIn
        Dim s As String = ""
        Input(1, s)
        frmDesignQTable1.txtDesignQTableMethod.Text = s.Trim
EndIn:
    End Sub
    Public Sub RdDesignQTable()
        '----------------------------------------------------------------
        'Read in valies for the DesignQTable
        '----------------------------------------------------------------
        Dim dr As DataRow
        Dim item1 As String = ""
        Dim item2 As String = ""

        Input(1, item1) ' return Interval
        Input(1, item2) ' q value

        ' The first record of each load clears the table, even when both of its cells are blank.
        If GotDesignQTableData = False Then
            DesignQTableDT.Rows.Clear()
            GotDesignQTableData = True
        End If

        ' After the clear, blank pairs add no row. Other rows are appended in file order.
        If item1 = "" And item2 = "" Then Exit Sub
        dr = DesignQTableDT.NewRow
        dr("ReturnPeriod") = item1.Trim
        dr("Q") = item2.Trim
        DesignQTableDT.Rows.Add(dr)

    End Sub
    ''' <summary>
    ''' Blank values are skipped, so cells with no value in the file keep what the reset left. The
    ''' indexes are passed on exactly as written: rows from 0, columns from 0.
    ''' </summary>
    Public Sub RdScourOTPierCoeffs()
        Dim indexArch As Integer
        Dim indexcoeff As Integer
        Dim s As String = ""

        Input(1, indexArch)
        Input(1, indexcoeff)
        Input(1, s)

        s = s.Trim
        If s <> "" Then modScourOT.AddPierCoefficientsfromFileOpen(indexArch, indexcoeff, s)

    End Sub
    ''' <summary>
    ''' Rows here were written from 0. Blank values are not passed on.
    ''' </summary>
    Public Sub RdScourOTCalcs()
        Dim indexrow As Integer
        Dim indexCol As Integer
        Dim s As String

        s = ""
        Input(1, indexrow)
        Input(1, indexCol)
        Input(1, s)

        s = s.Trim
        If s <> "" Then modScourOT.AddScourDetailsfromFileOpen(indexrow, indexCol, s)

    End Sub
    Public Sub RdScourOTSummaryInfo()
        Dim indexrow As Integer
        Dim indexCol As Integer
        Dim s As String

        s = ""
        Input(1, indexrow)
        Input(1, indexCol)
        Input(1, s)

        s = s.Trim
        If s <> "" Then modScourOT.AddSummaryResultsfromFileOpen(indexrow, indexCol, s)

    End Sub
    ''' <summary>
    ''' Rows here were written from 1, and they are passed on unchanged.
    ''' </summary>
    Public Sub RdScourOTGeneralInfo()
        Dim indexrow As Integer
        Dim indexCol As Integer
        Dim s As String

        s = ""
        Input(1, indexrow)
        Input(1, indexCol)
        Input(1, s)

        s = s.Trim
        If s <> "" Then modScourOT.AddGeneralInfofromFileOpen(indexrow, indexCol, s)


    End Sub
    Public Sub RdScourOTContractionMethod()
        Dim i As Integer = 0
        Dim s As String = ""

        Input(1, i)
        Input(1, s)

        ' Any value other than 0 selects method 1.
        If i = 0 Then
            frmScourOT1.rbContractionMethod0.Checked = True
        Else
            frmScourOT1.rbContractionMethod1.Checked = True
        End If

        frmScourOT1.txtFrohlichActiveFlowPercent.Text = s.Trim
    End Sub
    Public Sub RdScourOTDesignQs()
        Dim indexcol As Integer
        Dim indexRow As Integer
        Dim s As String = ""

        Input(1, indexRow)
        Input(1, indexcol)
        Input(1, s)


        s = s.Trim
        If s <> "" Then
            ' Files below version 3 store column numbers one lower, so 1 is added. For example,
            ' column 0 in such a file is loaded into column 1. RdScourDesignQs, RdBWOTDesignQs,
            ' RdDesignQs and RdFloodwayDesignQs apply the same shift.
            If VersionNumber < 3 Then
                modScourOT.AddDesignQfromFileOpen(indexRow, indexcol + 1, s)
            Else
                modScourOT.AddDesignQfromFileOpen(indexRow, indexcol, s)
            End If
        End If
    End Sub
    Public Sub RdScourNoOTPierCoeffs()
        Dim indexArch As Integer
        Dim indexcoeff As Integer
        Dim s As String = ""

        Input(1, indexArch)
        Input(1, indexcoeff)
        Input(1, s)

        s = s.Trim
        If s <> "" Then modScour.AddPierCoefficientsfromFileOpen(indexArch, indexcoeff, s)

    End Sub
    Public Sub RdScourCalcs()
        Dim indexrow As Integer
        Dim indexCol As Integer
        Dim s As String

        s = ""
        Input(1, indexrow)
        Input(1, indexCol)
        Input(1, s)

        s = s.Trim
        If s <> "" Then modScour.AddScourDetailsfromFileOpen(indexrow, indexCol, s)

    End Sub
    Public Sub RdScourNoOTSummaryInfo()
        Dim indexrow As Integer
        Dim indexCol As Integer
        Dim s As String

        s = ""
        Input(1, indexrow)
        Input(1, indexCol)
        Input(1, s)

        s = s.Trim
        If s <> "" Then modScour.AddSummaryResultsfromFileOpen(indexrow, indexCol, s)

    End Sub
    Public Sub RdScourNoOTGeneralInfo()
        Dim indexrow As Integer
        Dim indexCol As Integer
        Dim s As String

        s = ""
        Input(1, indexrow)
        Input(1, indexCol)
        Input(1, s)

        s = s.Trim
        If s <> "" Then modScour.AddGeneralInfofromFileOpen(indexrow, indexCol, s)

    End Sub
    Public Sub RdScourContractionMethod()
        Dim i As Integer = 0
        Dim s As String = ""

        Input(1, i)
        Input(1, s)

        ' Any value other than 0 selects method 1, the same as the overtopping form.
        If i = 0 Then
            frmScour1.rbContractionMethod0.Checked = True
        Else
            frmScour1.rbContractionMethod1.Checked = True
        End If

        frmScour1.txtFrohlichActiveFlowPercent.Text = s.Trim
    End Sub
    Public Sub RdScourDesignQs()
        Dim indexcol As Integer
        Dim indexRow As Integer
        Dim s As String = ""

        Input(1, indexRow)
        Input(1, indexcol)
        Input(1, s)

        s = s.Trim
        If s <> "" Then
            If VersionNumber < 3 Then
                modScour.AddDesignQfromFileOpen(indexRow, indexcol + 1, s)
            Else
                modScour.AddDesignQfromFileOpen(indexRow, indexcol, s)

            End If
        End If

    End Sub
    Public Sub RdSoilClassD50()
        Dim soilClass As String = ""
        Dim D50 As String = ""
        Dim D95 As String = ""

        Input(1, soilClass)
        Input(1, D50)
        Input(1, D95)

        frmSoilD50_1.txtSoilClass.Text = soilClass.Trim
        frmSoilD50_1.txtD50.Text = D50.Trim
        frmSoilD50_1.txtD95.Text = D95.Trim

    End Sub
    ''' <summary>
    ''' Only called when VersionNumber is 2 or more.
    ''' </summary>
    Public Sub RdBackWaterOTCalcs()
        Dim indexrow As Integer
        Dim indexCol As Integer
        Dim s As String

        s = ""
        Input(1, indexrow)
        Input(1, indexCol)
        Input(1, s)

        s = s.Trim
        If s <> "" Then modBackwaterOT.AddResultCalcfromFileOpen(indexrow, indexCol, s)

    End Sub
    Public Sub RdBWOTDesignQs()
        Dim indexcol As Integer
        Dim indexRow As Integer
        Dim s As String = ""

        Input(1, indexRow)
        Input(1, indexcol)
        Input(1, s)

        s = s.Trim
        If s <> "" Then
            If VersionNumber < 3 Then
                modBackwaterOT.AddDesignQfromFileOpen(indexRow, indexcol + 1, s)
            Else
                modBackwaterOT.AddDesignQfromFileOpen(indexRow, indexcol, s)
            End If
        End If

    End Sub
    Public Sub RdBackWaterCalcs()
        Dim indexrow As Integer
        Dim indexCol As Integer
        Dim s As String

        s = ""
        Input(1, indexrow)
        Input(1, indexCol)
        Input(1, s)

        s = s.Trim
        If s <> "" Then modBackWater.AddResultCalcfromFileOpen(indexrow, indexCol, s)

    End Sub
    Public Sub RdDesignQs()
        Dim indexcol As Integer
        Dim indexRow As Integer
        Dim s As String = ""

        Input(1, indexRow)
        Input(1, indexcol)
        Input(1, s)

        s = s.Trim
        If s <> "" Then
            If VersionNumber < 3 Then
                modBackWater.AddDesignQfromFileOpen(indexRow, indexcol + 1, s)
            Else
                modBackWater.AddDesignQfromFileOpen(indexRow, indexcol, s)
            End If
        End If

    End Sub
    Public Sub RdRoadGradeSkewR()
        Dim firstline As String = ""

        Input(1, firstline)

        frmOverFlowProfile1.txtFlowSkewR.Text = firstline.Trim

    End Sub
    ''' <summary>
    ''' The first number is the sequence number and is read only to move past it. Rows are appended
    ''' in file order, and a pair of blank fields adds no row.
    ''' </summary>
    Public Sub RdRoadGradeProfileR()

        Dim firstline As String = "" ' contains the location
        Dim secondLine As String = "" ' contains the elevation

        Dim thirdLine As Integer
        thirdLine = 0

        Input(1, thirdLine)
        Input(1, firstline)
        Input(1, secondLine)

        If firstline.Trim = "" And secondLine.Trim = "" Then Exit Sub
        Dim dr As DataRow = RightRoadGradeProfileDT.NewRow
        dr("Station") = firstline.Trim ' load Station for road grade
        dr("Elevation") = secondLine.Trim ' load Elevation
        RightRoadGradeProfileDT.Rows.Add(dr) ' add a row to datagrid (DT)
    End Sub
    Public Sub RdRoadGradeSkew()

        Dim SkewValue As String = ""
        Input(1, SkewValue)

        frmOverFlowProfile1.txtFlowSkew.Text = SkewValue.Trim

    End Sub
    ''' <summary>
    ''' Same layout as RdRoadGradeProfileR. The sequence number is not used, and rows are appended
    ''' in file order.
    ''' </summary>
    Public Sub RdRoadGradeProfile()

        Dim firstline As String = "" ' contains the location
        Dim secondLine As String = "" ' contains the elevation

        Dim thirdLine As Integer
        thirdLine = 0

        Input(1, thirdLine)
        Input(1, firstline)
        Input(1, secondLine)

        If firstline.Trim = "" And secondLine.Trim = "" Then Exit Sub
        Dim dr As DataRow = LeftRoadGradeProfileDT.NewRow
        dr("Station") = firstline.Trim ' load ESTA location for road grade
        dr("Elevation") = secondLine.Trim ' load YELE
        LeftRoadGradeProfileDT.Rows.Add(dr) ' add a row to datagrid (DT)

    End Sub
    Public Sub RdValleyToBridgeSlopeDistance()
        '----------------------------------------------------
        'Reads in Data for Bridge River Valley Information
        '----------------------------------------------------
        Dim CopyChannelSlope As String = ""
        Dim channelDistance As String = ""

        '----------------------------------------------------------------------
        'Read in channel Slope and channel Valley to Bridge distance
        '----------------------------------------------------------------------
        Input(1, CopyChannelSlope)
        Input(1, channelDistance)

        frmBridgeRiverValley1.lblCopyChannelSlope.Text = CopyChannelSlope.Trim
        frmBridgeRiverValley1.txtValleyToBridgeDistance.Text = channelDistance.Trim
    End Sub


    Public Sub RdDatums()
        '---------------------------------------------------
        'This reads in the Datum information for the Valley to river stage relationship
        '---------------------------------------------------------------------

        Dim line0 As String = ""
        Dim line1 As String = ""


        Input(1, line0)
        Input(1, line1)
        frmBridgeRiverValley1.txtDatum0.Text = line0.Trim
        frmBridgeRiverValley1.txtDatum1.Text = line1.Trim

    End Sub
    Public Sub RdBridgeRiverValleyOffSets()
        Dim firstline As String = ""
        Dim secondLine As String = ""
        Dim thirdLine As String = ""


        Input(1, firstline)
        Input(1, secondLine)
        Input(1, thirdLine)

        frmBridgeRiverValley1.txtChannelStation0.Text = firstline.Trim
        frmBridgeRiverValley1.txtChannelStation1.Text = secondLine.Trim
        frmBridgeRiverValley1.txtElevAdjustment.Text = thirdLine.Trim

    End Sub
    Public Sub RdRiverBridgeAngle()
        Dim firstline As String = ""

        '-----------------------------------------------
        'Read in River Bridge angle
        '-----------------------------------------------
        Input(1, firstline)
        frmBridgeRiverValley1.txtBridgeRiverAngle.Text = firstline.Trim

    End Sub
    Public Sub RdScourPierInfo()
        Dim s As String = ""
        Dim i As Integer

        '------------------------------------
        'Read in Combo box index for Anle of Attack
        '-------------------------------------
        Input(1, s)
        ' CInt rounds, so "1.6" selects index 2. A value outside the list leaves the choice made
        ' by the reset.
        If IsNumeric(s) = True Then
            i = CInt(s)

            If i >= 0 And i <= frmBridgePiers1.cmboAngleOfAttack.Items.Count - 1 Then
                frmBridgePiers1.cmboAngleOfAttack.SelectedIndex = i
            End If
        End If


    End Sub
    ''' <summary>
    ''' The fields are read as numbers in the order WrtPiers wrote them. A field that is not numeric
    ''' raises an error here, and this routine has no handler. AddAPier receives the type before the
    ''' width, the reverse of their order in the file. PierLengthScour comes from the length record
    ''' read just before this one.
    ''' </summary>
    Public Sub RdPiers()
        Dim LeftEstaString As Double
        Input(1, LeftEstaString)
        Dim RightesSTAString As Double
        Input(1, RightesSTAString)
        Dim PierWidth As Double
        Input(1, PierWidth)
        Dim PierType As Integer
        Input(1, PierType)

        '-----------------------------------------
        'Add pier data to the pier object
        '-----------------------------------------
        Piers.AddAPier(LeftEstaString, RightesSTAString, PierType, PierWidth, PierLengthScour)
        ' Reset so the next pier record does not inherit this length when it has no length record
        ' of its own.
        PierLengthScour = 0
    End Sub
    Public Sub RdPierLength()
        ' Read as a Double into PierLengthScour, which RdPiers uses next.
        Input(1, PierLengthScour)
    End Sub
    Public Sub RdLowStructureElevation()
        '---------------------------------------------
        'Read in Low Structure Elevation for Bridge X Section
        '---------------------------------------------
        On Error GoTo ReportErr
        Dim LowElevation As String = ""
        Input(1, LowElevation)
        frmBridgeCrossSection1.txtLowStructureElevation.Text = Trim(LowElevation & "")
        Exit Sub
ReportErr:
        MessageBox.Show(Err.Description)
    End Sub
    Public Sub RdBridgeAbutmentType()

        Dim TypeIndex As Integer

        '---------------------------------------------------
        'Read in Bridge Abutment Type Index 500,250,Step 
        '----------------------------------------------------
        On Error GoTo ReportErr
        Input(1, TypeIndex)
        ' Indexes outside the list, including the -1 written when nothing was chosen, leave the
        ' selection made by the reset.
        If TypeIndex >= 0 AndAlso TypeIndex <= frmBridgeCrossSection1.cmboBridgeAbutmentType.Items.Count - 1 Then
            frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex = TypeIndex
        End If
        Exit Sub
ReportErr:
        MessageBox.Show(Err.Description)
    End Sub
    Public Sub RdBridgeAbutScourPlotElev()
        '====================================================
        'Read in Bridge Abutment Data Scour Plot Elevations
        '====================================================
        '----------------------------------------------------
        ' Read in the Left and Right Bridge Abutment Scour Elevations
        '----------------------------------------------------
        On Error GoTo ReportErr
        Dim ScourElev(1) As String
        Input(1, ScourElev(0))
        Input(1, ScourElev(1))

        frmBridgeCrossSection1.txtScourPlotLeftAbutElev.Text = Trim(ScourElev(0) & "")
        frmBridgeCrossSection1.txtScourPlotRightAbutElev.Text = Trim(ScourElev(1) & "")
        Exit Sub
ReportErr:
        MessageBox.Show(Err.Description)

    End Sub
    Public Sub RdBridgeDeckData()
        '=========================================================
        'Read in lower Bridge Deck Abutment Data 
        '=========================================================
        '--------------------------
        'Read in Left and Right Abutment Stations and Elevations
        '--------------------------
        On Error GoTo ReportErr
        Dim Bridgedata(3) As String

        Input(1, Bridgedata(0))
        Input(1, Bridgedata(1))
        Input(1, Bridgedata(2))
        Input(1, Bridgedata(3))

        frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentStation.Text = Bridgedata(0).Trim
        frmBridgeCrossSection1.txtBridgeDeckRightAbutmentStation.Text = Bridgedata(1).Trim
        frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentElevation.Text = Bridgedata(2).Trim
        frmBridgeCrossSection1.txtBridgeDeckRightAbutmentElevation.Text = Bridgedata(3).Trim

        Exit Sub
ReportErr:
        MessageBox.Show(Err.Description)

    End Sub
    Public Sub RdBridgeXSectionData()
        '=====================================
        ' Read in Bridge X Section Data
        '=====================================
        On Error GoTo ReportErr

        Dim StationStr As String = ""
        Dim ElevStr As String = ""
        Dim i As Integer = 0
        Dim dr As DataRow

        ' The sequence number is read only to move past it. Rows are appended in file order.
        Input(1, i)
        Input(1, StationStr)
        Input(1, ElevStr)

        '---------------------------------------------------------------------------------
        'Read in Data for Bridge X Section
        '---------------------------------------------------------------------------------
        If StationStr.Trim = "" And ElevStr.Trim = "" Then Exit Sub
        dr = BridgeCrossSectionDataTable.NewRow
        dr("Station") = StationStr.Trim
        dr("Elevation") = ElevStr.Trim
        BridgeCrossSectionDataTable.Rows.Add(dr)
        Exit Sub

ReportErr:
        MessageBox.Show(Err.Description)
    End Sub
    Public Sub RdFloodwayCalcs()
        Dim indexrow As Integer
        Dim indexCol As Integer
        Dim s As String

        s = ""
        Input(1, indexrow)
        Input(1, indexCol)
        Input(1, s)

        s = s.Trim
        If s <> "" Then modFloodway.AddResultCalcfromFileOpen(indexrow, indexCol, s)
    End Sub
    ''' <summary>
    ''' Restores the label texts exactly as saved. Nothing is recalculated.
    ''' </summary>
    Public Sub RdFloodwayCalcParametersUsed()
        Dim AllowableRise As String = ""
        Dim CompMode As String = ""
        Dim LeftESTA As String = ""
        Dim RightESTA As String = ""

        Input(1, AllowableRise)
        Input(1, CompMode)
        Input(1, LeftESTA)
        Input(1, RightESTA)

        frmFloodway1.lblAllowableRise.Text = AllowableRise.Trim
        frmFloodway1.lblCompMode.Text = CompMode.Trim
        frmFloodway1.lblEncroachmentManStationLeft.Text = LeftESTA.Trim
        frmFloodway1.lblEncroachmentManStationRight.Text = RightESTA.Trim


    End Sub
    Public Sub RdFloodwayCalcParameters()
        Dim AllowableRise As String = ""
        Dim CompMode As Integer = 0
        Dim LeftESTA As String = ""
        Dim RightESTA As String = ""

        Input(1, AllowableRise)
        Input(1, CompMode)
        Input(1, LeftESTA)
        Input(1, RightESTA)

        frmFloodway1.txtAllowableRise.Text = AllowableRise.Trim
        frmFloodway1.txtLeftEncroachmentStation.Text = LeftESTA.Trim
        frmFloodway1.txtRightEncroachmentStation.Text = RightESTA.Trim


        ' Only 1 selects typed-in stations. Any other number selects the find option.
        If CompMode = 1 Then
            frmFloodway1.radbtnInputEncroachmentStations.Checked = True
        Else
            frmFloodway1.radbtnFindEncroachmentStation.Checked = True
        End If


    End Sub
    Public Sub RdFloodwayDesignQs()
        Dim indexcol As Integer
        Dim indexRow As Integer
        Dim s As String = ""

        Input(1, indexRow)
        Input(1, indexcol)
        Input(1, s)

        s = s.Trim
        If s <> "" Then
            If VersionNumber < 3 Then
                modFloodway.AddDesignQfromFileOpen(indexRow, indexcol + 1, s)
            Else
                modFloodway.AddDesignQfromFileOpen(indexRow, indexcol, s)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Count is the running count of non-empty rows from WrtValleyStageCalcs and is not used. Row
    ''' is 1-based and Column is 0-based, as written.
    ''' </summary>
    Public Sub RdValleyStageCalcs()
        '----------------------------------------------------------
        'Read in data for Valley Stage Calcs
        '----------------------------------------------------------
        Dim Row As Integer
        Dim Count As Integer
        Dim Column As Integer
        Dim s As String = ""
        '---------------------------------------------------
        'Read datafrom file
        '---------------------------------------------------
        Input(1, Count)
        Input(1, Row)
        Input(1, Column)
        Input(1, s)
        '----------------------------------------------------------------
        'Add data to valley stage calcs table
        '----------------------------------------------------------------
        AddValleyStageCalcsFromFileOpen(Row, Column, s)

    End Sub
    Public Sub RdRatingCurveParameters()
        Dim firstline As String
        Dim secondLine As String
        Dim thirdLine As String
        firstline = ""
        secondLine = ""
        thirdLine = ""

        Input(1, firstline)
        Input(1, secondLine)
        Input(1, thirdLine)


        frmValleyRatingCurve1.txtStartElev.Text = firstline.Trim
        frmValleyRatingCurve1.txtEndElev.Text = secondLine.Trim
        frmValleyRatingCurve1.txtIncrement.Text = thirdLine.Trim

    End Sub
    Public Sub RdValleyOverBanks()
        ' An error here stops the rest of this record silently. A failure on the left bank
        ' therefore also leaves the right bank unchanged.
        On Error GoTo ReportErr

        Dim firstline As String = ""
        Dim secondLine As String = ""

        '----------------------------------
        'Read in left and right bank stations
        '------------------------------------
        Input(1, firstline)
        frmValleyCrossSection1.txtLeftOverBankStation.Text = firstline.Trim

        Input(1, secondLine)
        frmValleyCrossSection1.txtRightOverBankStation.Text = secondLine.Trim
        Exit Sub
ReportErr:

    End Sub
    Public Sub RdSiteIDCounty()
        '----------------------------------
        'Read iin county information
        '----------------------------------
        On Error GoTo ReportErrCounty
        Dim s As String = ""
        Input(1, s)
        ' The text is put in untrimmed. An error is swallowed and the county stays as the reset
        ' left it.
        frmSiteIdentification1.cmboCounty.Text = s
        Exit Sub
ReportErrCounty:

    End Sub
    Public Sub RdSiteIDOther()
        Dim indx As Integer
        On Error GoTo ReportErr

        Dim StringVar As String = ""

        Input(1, indx)
        Input(1, StringVar)

        ' The keys must match those written by WrtSiteIDOther. Any other key is read and ignored.
        Select Case indx
            Case 0
                frmSiteIdentification1.txtDesignNumber.Text = StringVar.Trim
            Case 1
                frmSiteIdentification1.txtProjectNumber.Text = StringVar.Trim
            Case 2
                frmSiteIdentification1.txtDesignedBy.Text = StringVar.Trim
            Case 3
                frmSiteIdentification1.txtOver.Text = StringVar.Trim
            Case 4
                frmSiteIdentification1.txtFileNumber.Text = StringVar.Trim
            Case 5
                frmSiteIdentification1.txtQuarter.Text = StringVar.Trim
            Case 6
                frmSiteIdentification1.txtSection.Text = StringVar.Trim
            Case 7
                frmSiteIdentification1.txtTownship.Text = StringVar.Trim
            Case 8
                frmSiteIdentification1.txtRange.Text = StringVar.Trim
            Case 12
                frmSiteIdentification1.txtProjectTitle.Text = StringVar.Trim
            Case Else

        End Select
        Exit Sub

ReportErr:

    End Sub
    Public Sub RdSiteIDDate()
        '----------------------------------------------------------------------
        'Read in the project date
        '-----------------------------------------------------------------------
        On Error GoTo ReportErrDate
        Dim StringVar As String = ""
        Input(1, StringVar)
        ' Text that does not parse as a date under the current culture leaves the picker
        ' unchanged.
        If IsDate(StringVar) = True Then
            frmSiteIdentification1.DateTimePicker1.Value = CDate(StringVar)
        End If
        Exit Sub
ReportErrDate:
    End Sub
    Public Sub RdSiteIDAddComments()
        On Error GoTo ReportErr
        Dim s As String = ""

        Input(1, s)
        frmSiteIdentification1.txtAdditionalComments.Text = s.Trim
        Exit Sub
ReportErr:
    End Sub
    Public Sub RdValleyCrossSectionInfo()

        Dim indx As Integer
        Dim pass As Integer
        On Error GoTo ReportErr

        Dim StationStr0 As String = ""
        Dim ElevStr0 As String = ""
        Dim ManningStr0 As String = ""

        Dim dr As DataRow

        ' Type 1 reads four more fields and type 4 reads one. Types 2 and 3, and any other type,
        ' read nothing more, so any fields that followed them are used up as unknown fields by the
        ' tag loop. Type 1 points are appended without the blank check used on writing.
        Input(1, indx)
        Select Case indx
            Case 1
                ' The sequence number is read only to move past it.
                Input(1, pass)
                Input(1, StationStr0)
                Input(1, ElevStr0)
                Input(1, ManningStr0)

                dr = TWDataTable.NewRow
                dr("Station") = StationStr0.Trim
                dr("Elevation") = ElevStr0.Trim
                dr("ManningN") = ManningStr0.Trim
                TWDataTable.Rows.Add(dr)
            Case 4
                Input(1, StationStr0)
                frmValleyCrossSection1.txtChannelSlope.Text = StationStr0.Trim

            Case 2
            Case 3
            Case Else
        End Select
        Exit Sub

ReportErr:

    End Sub
#End Region
#End Region
    ''' <summary>
    ''' The file state is cleared first, so the main form shows no file name while the forms reset.
    ''' An error in any reset shows the message and skips every reset after it.
    ''' </summary>
    Public Sub ResetProjectOnFileOpenOrFileNew()
        '--------------------------------------------------
        'This Subroutine resets all variables on all form
        'when you get ready to open a new file
        '-----------------------------------------------------
        On Error GoTo ReportErr

        HaveOpenFile = False
        FullFileName = ""
        FileTitle = ""
        frmMain.UpdateFileNameOpenOnForm("")
        ResetTailwaterXSectionForm()
        ResetSiteIdentificationFormOnFileOpenOrFileNew()
        ResetValleyRatingCurveFormOnFileOpenOrFileNew()
        ResetValleyStageCalcsFormOnFileOpenOrFileNew() ' this needs to be called after Valley CrossSection
        ResetValleyFloodwayOnFileOpenOrFileNew()
        ResetBridgeCrossSectionFormOnFileNewOrFileOpen()
        ResetPiersFormOnFileNewOrFileOpen()
        ResetBridgeRiverValleyFormOnFileNewOrFileOpen()
        ResetOverFlowFormOnFileNewOrFileOpen()
        ResetBackwaterOnFileOpenOrFileNew()
        ResetBackwaterOTOnFileOpenOrFileNew()
        ResetSoilD50FormOnFileNewOrOpen()
        modScour.ResetFormOnFileNewOrOpen()
        modScourOT.ResetFormOnFileNewOrOpen()
        ResetDesignQTableOnFileOpenOrFileNew()
        Exit Sub
ReportErr:
        MsgBox(Err.Number & ", " & Err.Description)

    End Sub

End Module
