Imports System.Threading

''' <summary>
''' Runs every test body on one UI thread with a message loop, starts the program's forms once
''' as frmMain's load does, and answers the program's message boxes, recording their texts.
''' </summary>
Module TestSupport
    Private UiThread As Thread
    Private UiControl As Control
    Private Started As Boolean

    Public Sub OnUi(ByVal body As Action)
        If UiThread Is Nothing Then
            Dim ready As New ManualResetEvent(False)
            UiThread = New Thread(Sub()
                                      UiControl = New Control()
                                      UiControl.CreateControl()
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
                                     modStartUp.StartupInitialization()
                                 End If
                                 body()
                             Catch ex As Exception
                                 failure = ex
                             End Try
                         End Sub)
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>
    ''' Runs body on the UI thread; each message box it shows is closed and its text returned.
    ''' </summary>
    Public Function Messages(ByVal body As Action) As List(Of String)
        Dim texts As New List(Of String)
        OnUi(Sub()
                 Dim t As New System.Windows.Forms.Timer()
                 t.Interval = 50
                 AddHandler t.Tick, Sub()
                                        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                            If f.GetType().Name = "MessageBoxForm" Then
                                                texts.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                                                f.Close()
                                            End If
                                        Next
                                    End Sub
                 t.Start()
                 Try
                     body()
                 Finally
                     t.Stop()
                 End Try
             End Sub)
        Return texts
    End Function

    ''' <summary>
    ''' Opens a project file from tests/data as File > Open does.
    ''' </summary>
    Public Sub OpenProject(ByVal name As String)
        Dim path As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", name)
        Dim header As String = ""
        FileOpen(1, path, OpenMode.Input)
        Input(1, header)
        Input(1, header)
        modFileHandling.OpenAZallerelBridgeHydraulicsDataFile(path)
    End Sub

    ''' <summary>
    ''' The texts of one row of a table, column 1 on.
    ''' </summary>
    Public Function RowTexts(ByVal dt As DataTable, ByVal row As Integer) As String()
        Return Enumerable.Range(1, dt.Columns.Count - 1).Select(Function(j) dt.Rows(row)(j).ToString()).ToArray()
    End Function
End Module
