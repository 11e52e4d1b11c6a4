Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs every test body on one UI thread with a message loop, starts the program once by showing
''' frmMain, and answers the program's dialogs: a message box is closed, its text recorded (so is
''' an exception in the message loop) and AfterMessage run once, a file dialog is given FileToPick, the insert-rows dialog RowsToInsert, the copy-design-Q dialog its Copy.
''' </summary>
Module TestSupport
    Private UiThread As Thread
    Private UiControl As Control
    Private Started As Boolean
    Private ReadOnly Shown As New List(Of String)
    Public FileToPick As String
    Public RowsToInsert As String = "1"
    Public AfterMessage As Action

    Private Function FieldOf(ByVal o As Object, ByVal t As Type, ByVal name As String) As Object
        Return t.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
    End Function

    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                Shown.Add(CStr(FieldOf(f, f.GetType(), "msgbox_text")))
                f.Close()
                If AfterMessage IsNot Nothing Then AfterMessage() : AfterMessage = Nothing
            ElseIf f.GetType().Name = "DialogForm" AndAlso TypeOf FieldOf(f, f.GetType(), "owner") Is FileDialog Then
                Dim dlg As Object = FieldOf(f, f.GetType(), "owner")
                CType(FieldOf(dlg, GetType(FileDialog), "fileNameComboBox"), ComboBox).Text = FileToPick
                CType(FieldOf(dlg, GetType(FileDialog), "openSaveButton"), Button).PerformClick()
            ElseIf TypeOf f Is frmCopyDesignQsTo Then
                CType(f, frmCopyDesignQsTo).Button1.PerformClick()
            ElseIf TypeOf f Is frmInsertRows Then
                CType(f, frmInsertRows).txtNumberOfRows.Text = RowsToInsert
                CType(f, frmInsertRows).btnInsert.PerformClick()
            End If
        Next
    End Sub

    ''' <summary>
    ''' The runner unloads the test domain at the end, and an abort of the UI thread in the midst of
    ''' an X call leaves the forms' finalizers hanging: the message loop is ended first.
    ''' </summary>
    Private Sub EndUiThread(ByVal sender As Object, ByVal e As EventArgs)
        UiControl.Invoke(New Action(AddressOf Application.ExitThread))
        UiThread.Join()
    End Sub

    Public Sub OnUi(ByVal body As Action)
        If UiThread Is Nothing Then
            Dim ready As New ManualResetEvent(False)
            UiThread = New Thread(Sub()
                                      UiControl = New Control()
                                      UiControl.CreateControl()
                                      Dim t As New System.Windows.Forms.Timer()
                                      t.Interval = 50
                                      AddHandler t.Tick, AddressOf AnswerDialogs
                                      AddHandler Application.ThreadException, Sub(s, e) Shown.Add(e.Exception.ToString())
                                      AddHandler AppDomain.CurrentDomain.DomainUnload, AddressOf EndUiThread
                                      t.Start()
                                      ready.Set()
                                      Application.Run()
                                  End Sub)
            UiThread.SetApartmentState(ApartmentState.STA)
            UiThread.IsBackground = True
            UiThread.Start()
            ready.WaitOne()
        End If
        Dim failure As Exception = Nothing
        UiControl.Invoke(Sub()
                             Try
                                 If Not Started Then
                                     Started = True
                                     My.Forms.frmMain.Show() ' its Load runs the start-up
                                 End If
                                 body()
                             Catch ex As Exception
                                 failure = ex
                             End Try
                         End Sub)
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>
    ''' Runs body on the UI thread and returns the texts of the message boxes it showed.
    ''' </summary>
    Public Function Messages(ByVal body As Action) As List(Of String)
        Dim texts As New List(Of String)
        OnUi(Sub()
                 Shown.Clear()
                 body()
                 texts.AddRange(Shown)
             End Sub)
        Return texts
    End Function

    ''' <summary>
    ''' Opens a project file from tests/data through File > Open.
    ''' </summary>
    Public Sub OpenProject(ByVal name As String)
        FileToPick = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", name)
        My.Forms.frmMain.ShowTheFileOpenDialog()
    End Sub

    ''' <summary>
    ''' The texts of one row of a table, column 1 on.
    ''' </summary>
    Public Function RowTexts(ByVal dt As DataTable, ByVal row As Integer) As String()
        Return Enumerable.Range(1, dt.Columns.Count - 1).Select(Function(j) dt.Rows(row)(j).ToString()).ToArray()
    End Function
End Module
