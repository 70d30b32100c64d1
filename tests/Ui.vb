Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helper: starts the main window as the program does, pumps its messages, and answers the
''' message boxes, file, folder and input dialogs a job opens, as a user would.
''' </summary>
Module Ui
    Public ReadOnly Said As New List(Of String)
    Private ReadOnly answers As New Queue(Of Object)
    Private WithEvents watch As Timer

    ''' <summary>
    ''' Queues answers for the next dialogs: a MsgBoxResult for a message box, a path for a file
    ''' or folder dialog, the text for an input box.
    ''' </summary>
    Sub Answer(ParamArray a() As Object)
        For Each x In a
            answers.Enqueue(x)
        Next
        If watch Is Nothing Then watch = New Timer With {.Interval = 50}
        watch.Start()
    End Sub

    Function Pending() As Integer
        Return answers.Count
    End Function

    Private Sub watch_Tick(sender As Object, e As EventArgs) Handles watch.Tick
        If answers.Count = 0 Then Exit Sub
        ' Mono leaves its message box out of Application.OpenForms: its window list has them all.
        Dim hwnd = GetType(Form).Assembly.GetType("System.Windows.Forms.Hwnd")
        Dim windows As Collections.Hashtable = hwnd.GetField("windows", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim forms As List(Of Form)
        SyncLock windows
            forms = windows.Values.Cast(Of Object).Select(Function(h) TryCast(Control.FromHandle(h.Handle), Form)).Where(Function(f) f IsNot Nothing AndAlso f.Visible).ToList()
        End SyncLock
        For Each f In forms
            Select Case f.GetType().Name
                Case "MessageBoxForm"
                    Said.Add(Field(f, "msgbox_text"))
                    f.DialogResult = CType(answers.Dequeue(), DialogResult)
                Case "DialogForm"
                    Dim d = Field(f, "owner")
                    If TypeOf d Is FolderBrowserDialog Then
                        d.SelectedPath = answers.Dequeue()
                        f.DialogResult = DialogResult.OK
                    Else
                        Field(d, "fileNameComboBox").Text = answers.Dequeue()
                        Field(d, "openSaveButton").PerformClick()
                    End If
                Case Else
                    ' An input box: a modal form with a text box and an accept button.
                    If Not f.Modal Or f.AcceptButton Is Nothing Then Continue For
                    f.Controls.OfType(Of TextBox).First().Text = answers.Dequeue()
                    f.AcceptButton.PerformClick()
            End Select
            Exit Sub
        Next
    End Sub

    Function Field(o As Object, name As String) As Object
        Dim t = o.GetType()
        While t IsNot Nothing
            Dim fi = t.GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
            If fi IsNot Nothing Then Return fi.GetValue(o)
            t = t.BaseType
        End While
        Return Nothing
    End Function

    ''' <summary>Calls a private handler of the form, as its event would.</summary>
    Sub Raise(f As Object, handler As String, Optional e As EventArgs = Nothing)
        f.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(f, {f, If(e, EventArgs.Empty)})
    End Sub

    Sub Pump(ms As Integer)
        Dim t = Diagnostics.Stopwatch.StartNew()
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop While t.ElapsedMilliseconds < ms
    End Sub

    ''' <summary>Pumps until the condition holds or five seconds pass.</summary>
    Function Until(c As Func(Of Boolean), Optional ms As Integer = 5000) As Boolean
        Dim t = Diagnostics.Stopwatch.StartNew()
        Do
            If c() Then Return True
            Pump(10)
        Loop While t.ElapsedMilliseconds < ms
        Return c()
    End Function

    ''' <summary>
    ''' Sets the settings the start reads and opens the main window; with a file the link comes up
    ''' on Com1 as it does for a user.
    ''' </summary>
    Function Start(Optional file As String = "", Optional settings As Action = Nothing) As register.register
        Said.Clear() : answers.Clear()
        My.Settings.f_name = file : My.Settings.comport = 1
        My.Settings.time = 0 : My.Settings.shift = 0 : My.Settings.repeat = 0
        My.Settings.win_left = 0 : My.Settings.win_top = 0 : My.Settings.win_width = 0 : My.Settings.win_height = 0
        If settings IsNot Nothing Then settings()
        Dim f As New register.register
        f.Show()
        Pump(50)
        Return f
    End Function

    ''' <summary>A new path in the temporary folder, ending in ext.</summary>
    Function TempPath(ext As String) As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ext)
    End Function

    ''' <summary>A register file: record 0 and record 2 in use, the rest empty.</summary>
    Function SampleFile() As String
        Dim b(127) As Byte
        b(0) = &HFB : b(1) = &HB : b(2) = &HFE : b(3) = &HFF : b(4) = &HE8 : b(5) = 3 : b(6) = 3 : b(7) = 2
        b(32) = 10 : b(33) = 1 : b(46) = 0 : b(47) = &H80
        Dim p = TempPath(".register")
        IO.File.WriteAllBytes(p, b)
        Return p
    End Function
End Module
