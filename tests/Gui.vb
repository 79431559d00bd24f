Imports System.Reflection

' The windows, the working folder and the environment are shared by the whole process.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs frmMain as the program does, in a new working folder that holds its Setting.xml and what
''' it writes: the form is created and shown, its messages are pumped, and mouse and key events
''' go through the form's own handlers.
''' </summary>
Friend Module Gui
    Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>Makes a new working folder with a Setting.xml; sounds played and clock changes are recorded there.</summary>
    Friend Sub NewFolder(Optional lang As String = "English", Optional mode As Settings.TSWMode = Settings.TSWMode.Watch12hMode, Optional alarm As Integer() = Nothing)
        Environment.CurrentDirectory = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "tsw-" & Guid.NewGuid().ToString())).FullName
        Environment.SetEnvironmentVariable("TSW_PLAYED", Path.GetFullPath("played.raw"))
        Environment.SetEnvironmentVariable("TSW_CLOCK", Path.GetFullPath("clock.txt"))
        Dim sett As New Settings With {.Lang = lang, .Mode = mode, .NtpUrl = "localhost", .AlarmTime = If(alarm, {0, 0, 0, 0})}
        sett.SettingWrite()
    End Sub

    Friend Function Open() As frmMain
        ' An exception in one of the program's handlers goes to ThreadException; the test fails.
        RemoveHandler Application.ThreadException, AddressOf Rethrow
        AddHandler Application.ThreadException, AddressOf Rethrow
        ' The pointer is kept off the window, so that only the events sent here reach it.
        Cursor.Position = New Point(1000, 10)
        Dim f As New frmMain
        f.Show()
        Pump(100)
        Return f
    End Function

    Private Sub Rethrow(sender As Object, e As Threading.ThreadExceptionEventArgs)
        Throw New InvalidOperationException("frmMain threw", e.Exception)
    End Sub

    Friend Function Saved() As Settings
        Return New Settings().SettingRead()
    End Function

    Friend Sub Pump(ms As Integer)
        Dim stopAt = Date.Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Date.Now < stopAt
    End Sub

    Friend Function WaitFor(done As Func(Of Boolean), ms As Integer) As Boolean
        Dim stopAt = Date.Now.AddMilliseconds(ms)
        Do Until done() OrElse Date.Now > stopAt
            Pump(20)
        Loop
        Return done()
    End Function

    ''' <summary>How many sounds have been played since NewFolder: each play opens a new file.</summary>
    Friend Function Played() As Integer
        Return Directory.GetFiles(".", "played.raw*").Length
    End Function

    ''' <summary>Raises a mouse event of the form (OnMouseMove, OnMouseDown, ...) at x, y.</summary>
    Friend Sub Mouse(f As Form, raise As String, x As Integer, y As Integer)
        GetType(Control).GetMethod(raise, Hidden).Invoke(f, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    ''' <summary>A left click at x, y, in the order Windows Forms raises the events.</summary>
    Friend Sub Click(f As Form, x As Integer, y As Integer)
        For Each raise In {"OnMouseMove", "OnMouseDown", "OnMouseClick", "OnMouseUp"}
            Mouse(f, raise, x, y)
        Next
        Pump(30)
    End Sub

    Friend Sub Press(f As Form, ParamArray pressed As Keys())
        For Each k In pressed
            GetType(Control).GetMethod("OnKeyDown", Hidden).Invoke(f, {New KeyEventArgs(k)})
        Next
    End Sub

    Friend Function Field(f As Object, name As String) As Object
        Return f.GetType().GetField(name, Hidden).GetValue(f)
    End Function

    ''' <summary>
    ''' Runs action; a modal window that it opens is handed to answer, or closed when there is no
    ''' answer. Returns the text of a message box, or Nothing when none was shown.
    ''' </summary>
    Friend Function WithDialog(action As Action, Optional answer As Action(Of Form) = Nothing) As String
        Dim text As String = Nothing
        Dim watch As New Timer With {.Interval = 100}
        AddHandler watch.Tick,
            Sub()
                For Each d In Application.OpenForms.Cast(Of Form)().Where(Function(o) o.Modal AndAlso o.Visible).ToList()
                    watch.Stop()
                    Dim msg = d.GetType().GetField("msgbox_text", Hidden)
                    If msg IsNot Nothing Then text = CStr(msg.GetValue(d))
                    If answer Is Nothing Then d.Close() Else answer(d)
                Next
            End Sub
        watch.Start()
        action()
        watch.Dispose()
        Return text
    End Function
End Module
