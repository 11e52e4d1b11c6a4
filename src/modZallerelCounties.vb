Option Strict On
Option Explicit On

Imports System.IO
Imports System.IO.File
Imports System.IO.FileInfo
''' <summary>
''' Holds the county list in a shared table. LoadZallerelCountiesAtStartup must run before
''' ZallerelCountiesDT is read.
''' </summary>
Module modZallerelCounties


    Public ZallerelCountiesDT As System.Data.DataTable


    ''' <summary>
    ''' The table has to exist before the rows are added.
    ''' </summary>
    Public Sub LoadZallerelCountiesAtStartup()

        CreateZallerelCountiesDataTable()
        GetZallerelCountiesFromFile()
    End Sub

    ''' <summary>
    ''' Replaces any existing table, discarding its rows.
    ''' </summary>
    Public Sub CreateZallerelCountiesDataTable()
        'Defines the Shared Zallerel County Data Table. This data table holds County Names

        ZallerelCountiesDT = New DataTable("ZallerelCounties")

        Dim key(0) As DataColumn
        Dim IDColumn As DataColumn
        Dim Countycolumn As DataColumn

        IDColumn = New DataColumn()
        IDColumn.AllowDBNull = False
        IDColumn.ColumnName = "IDNum"
        IDColumn.Caption = "IDNum"
        IDColumn.DataType = System.Type.GetType("System.Int32")
        ' IDNum is assigned 1, 2, 3, ... in file order and serves as the primary key.
        IDColumn.AutoIncrement = True
        IDColumn.AutoIncrementSeed = 1
        IDColumn.AutoIncrementStep = 1
        ZallerelCountiesDT.Columns.Add(IDColumn)
        key(0) = IDColumn

        Countycolumn = New DataColumn()
        Countycolumn.AllowDBNull = True
        Countycolumn.ColumnName = "ZallerelCounties"
        Countycolumn.Caption = "County"
        Countycolumn.DataType = System.Type.GetType("System.String")
        Countycolumn.DefaultValue = ""
        ZallerelCountiesDT.Columns.Add(Countycolumn)

        ZallerelCountiesDT.PrimaryKey = key

    End Sub

    ''' <summary>
    ''' Each non-blank line is split on ';' and field 1 is stored as the county name. Field 0 is
    ''' ignored. A line without ';' throws. Calling this again appends duplicate rows.
    ''' </summary>
    Public Sub GetZallerelCountiesFromFile()
        'Populates ZallerelCountiesDT dataset		

        'Gets all required data from the embedded "ZallerelCounties.txt" resource

        Dim ZallerelCountiesTF As StreamReader
        Dim DataArray() As String
        Dim DataRow As DataRow

        Dim oneline As String
        Dim temp As Integer

        Dim a As System.Reflection.Assembly
        a = System.Reflection.Assembly.GetExecutingAssembly()
        ' The resource name must match the embedded file exactly. If the stream comes back
        ' Nothing, the StreamReader constructor throws.
        ZallerelCountiesTF = New StreamReader(a.GetManifestResourceStream("QUANOVIO.ZallerelCounties.txt"))

        oneline = ""
        temp = 0

        Do While True
            oneline = ZallerelCountiesTF.ReadLine
            If oneline Is Nothing Then 'Done with data
                Exit Do
            End If

            ' Whitespace-only lines trim to "" and are skipped.
            oneline = oneline.Trim
            'Ignore blank lines
            If oneline = "" Then
                Continue Do
            End If

            'Create New Data Row
            DataArray = oneline.Split(";".ToCharArray)
            DataRow = ZallerelCountiesDT.NewRow

            DataRow("ZallerelCounties") = DataArray(1).Trim

            ZallerelCountiesDT.Rows.Add(DataRow)
           
        Loop

        ZallerelCountiesTF.Close()

    End Sub

  
End Module
