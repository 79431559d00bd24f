' Runs a borderless, per-pixel-transparent clock and stopwatch window whose whole face is redrawn
' as one bitmap. Mouse, key, menu and timer handlers change shared state (intMode, flgMove,
' pntMouse, flgTimerSplit, the alarm digits) and then call ImageDrawMain. ImageDrawMain builds the
' face from resource images and pushes it to the screen through SetFormBitmap. setWatchMode
' switches among 12h clock, 24h clock, stopwatch, alarm input and time adjust, and intModeOld
' keeps the mode to return to. Settings are read in the Load handler and written back when the
' form closes, and an optional log appends stopwatch events to a text file.
Imports System
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Threading

''' <summary>
''' The pixel hit ranges for the buttons are repeated in STW_MouseDown, STW_MouseMove,
''' STW_MouseClick and ImageDrawMain, so moving a button image means changing every copy.
''' </summary>
Public Class frmMain

    ''' <summary>
    ''' WS_EX_LAYERED is what lets UpdateLayeredWindow draw this window. WS_BORDER and WS_THICKFRAME
    ''' are removed in CreateParams so no frame surrounds the bitmap.
    ''' </summary>
    Const WS_EX_LAYERED As Int32 = &H80000
    Const WS_BORDER As Int32 = &H800000
    ' 枠
    Const WS_THICKFRAME = &H40000
    ''' <summary>
    ''' AC_SRC_OVER and AC_SRC_ALPHA fill BLENDFUNCTION, and ULW_ALPHA is the flag passed in the
    ''' single UpdateLayeredWindow call in SetFormBitmap.
    ''' </summary>
    Const AC_SRC_OVER As Byte = 0
    Const AC_SRC_ALPHA As Byte = 1
    Const ULW_COLORKEY As Int32 = 1
    Const ULW_ALPHA As Int32 = 2
    Const ULW_OPAQUE As Int32 = 4

    ''' <summary>
    ''' Mirrors the four-byte Win32 BLENDFUNCTION. Field order and Pack:=1 must stay as they are
    ''' because the structure is passed by reference to UpdateLayeredWindow.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure BLENDFUNCTION
        Public BlendOp As Byte
        Public BlendFlags As Byte
        Public SourceConstantAlpha As Byte
        Public AlphaFormat As Byte
    End Structure

    ''' <summary>
    ''' True from a mouse press until release. While True it lets STW_MouseMove drag the window, and
    ''' it makes ImageDrawMain draw the pressed image of the Start, Stop or Reset button under the
    ''' cursor.
    ''' </summary>
    Private flgMove As Boolean
    Private Declare Function mciSendString Lib "winmm.dll" Alias "mciSendStringA" _
    (ByVal lpstrCommand As String, _
     ByVal lpstrReturnString As String, _
     ByVal uReturnLength As Integer, _
     ByVal hwndCallback As Integer) _
    As Integer
    ''' <summary>
    ''' Frees the GDI bitmap handle that SetFormBitmap creates with GetHbitmap.
    ''' </summary>
    <DllImport("gdi32.dll", EntryPoint:="DeleteObject")> _
    Private Shared Function DeleteObject(ByVal hObject As IntPtr) As Boolean
    End Function
    Public Declare Function SelectObject Lib "gdi32.dll" (ByVal hDC As IntPtr, ByVal hObject As IntPtr) As IntPtr

    ''' <summary>
    ''' Declare functions record the last Win32 error, which SetFormBitmap reads through
    ''' Marshal.GetLastWin32Error when this call returns False.
    ''' </summary>
    Public Declare Function UpdateLayeredWindow Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal hdcDst As IntPtr, <[In]()> ByRef pptDst As Point, <[In]()> ByRef psize As Size, ByVal hdcSrc As IntPtr, <[In]()> ByRef pptSrc As Point, ByRef crKey As Integer, <[In]()> ByRef pblend As BLENDFUNCTION, ByVal dwFlags As Integer) As Boolean
    ''' <summary>
    ''' Client coordinates of the point grabbed at the start of a drag. They are taken on the first
    ''' MouseDown and set back to zero on MouseUp.
    ''' </summary>
    Private intPointX As Integer
    Private intPointY As Integer
    ''' <summary>
    ''' Last client-area mouse position seen by STW_MouseMove. STW_MouseDown and STW_MouseClick test
    ''' this value rather than their own event arguments, and ImageDrawMain uses it for the hover
    ''' and pressed images.
    ''' </summary>
    Private pntMouse As Point
    ''' <summary>
    ''' The working-area size is read once, when the form is constructed. STW_MouseUp clamps the
    ''' window against these two values.
    ''' </summary>
    Private intDisplayHeight = Screen.GetWorkingArea(Me).Height
    Private intDisplayWidth = Screen.GetWorkingArea(Me).Width
    ''' <summary>
    ''' When True, postLog appends each stopwatch event to the log file. It is toggled together with
    ''' the log menu check.
    ''' </summary>
    Private flgPostLog As Boolean = False
    '言語ステータス
    Private strStop As String = ""
    ''' <summary>
    ''' These strings and strStop above are set only by setLanguage. STW_MouseMove shows them as
    ''' tooltips and the log menu shows them as messages. strSelectLang keeps the language name that
    ''' is saved on close.
    ''' </summary>
    Private strStart As String = ""
    Private strReset As String = ""
    Private strClose As String = ""
    Private strMinimum As String = ""
    Private strAdjust As String = ""
    Private strMessageON As String = ""
    Private strMessageOFF As String = ""
    Private strSelectLang As String = ""
    '動作モード
    Private intMode As Settings.TSWMode
    ''' <summary>
    ''' intModeOld is set from the loaded Mode at start and by the 12h and 24h menu handlers. It is
    ''' the mode restored after a reset, after alarm input, and on next start.
    ''' </summary>
    Private intModeOld As Settings.TSWMode
    '各種変数
    Private flgAlarm As Boolean = False
    ''' <summary>
    ''' Minute of the last JustTimeEvent check. Because it starts at 0, the first clock draw runs
    ''' the check at once unless the current minute is 0.
    ''' </summary>
    Private intOldJust As Integer = 0
    ''' <summary>
    ''' Alarm input cursor, 0 to 3 while editing. The key handler ends input when it reaches 4, and
    ''' ImageDrawMain blinks the digit it points at.
    ''' </summary>
    Private intInputDigit As Integer = 0
    ''' <summary>
    ''' Alarm time as four single digits HHMM in 24-hour form, for example {0,7,3,0} for 07:30. It
    ''' is replaced by the array loaded from settings at start.
    ''' </summary>
    Private intAlarmDigit() As Integer = {0, 0, 0, 0}

    ''' <summary>
    ''' Frozen split reading written by postLog when msg is "Split". Stopwatch drawing uses it while
    ''' flgTimerSplit is True, so redraws during a split keep showing the captured time.
    ''' </summary>
    Private intGlobalSTWHour As Integer = 0
    Private intGlobalSTWMillisecond As Integer = 0
    Private intGlobalSTWSecond As Integer = 0
    Private intGlobalSTWMinute As Integer = 0

    ''' <summary>
    ''' The layered extended style is set here, when the window handle is created, which
    ''' UpdateLayeredWindow needs. With the border and sizing frame removed, the visible shape of
    ''' the window comes only from the bitmap's alpha.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get

            Dim cp As CreateParams = MyBase.CreateParams
            ' レイヤードウィンドウ
            cp.ExStyle = cp.ExStyle Or WS_EX_LAYERED
            ' ウィンドウの境界線を消す（それがあることを示すスタイルを消す）
            cp.Style = cp.Style And Not WS_BORDER
            ' 枠を消す
            cp.Style = cp.Style And Not WS_THICKFRAME

            Return cp
        End Get
    End Property
    ''' <summary>
    ''' Copies a 32-bit ARGB bitmap onto the layered window. A screen DC comes from a Graphics on
    ''' the null window handle. GetHbitmap turns the image into a GDI bitmap, which is selected into
    ''' the DC of a Graphics on the same image so UpdateLayeredWindow can read it. The old object is
    ''' selected back before DeleteObject, since GDI does not delete a bitmap still selected into a
    ''' DC. Both HDCs are released before their Graphics are disposed. The exception is thrown only
    ''' after this cleanup, and ImageDrawMain catches it and drops it.
    ''' </summary>
    Public Sub SetFormBitmap(ByVal SrcBmp As Bitmap)
        Dim Dc As IntPtr
        Dim DstDc As IntPtr
        Dim m As IntPtr
        Dim m2 As IntPtr
        Dim blend As New BLENDFUNCTION()

        Dim ParentGr As Graphics
        ParentGr = Graphics.FromHwnd(IntPtr.Zero)
        Dim DstGr As Graphics
        DstGr = Graphics.FromImage(SrcBmp)

        Dc = ParentGr.GetHdc()
        DstDc = DstGr.GetHdc()
        m = SrcBmp.GetHbitmap(Color.FromArgb(0))
        m2 = SelectObject(DstDc, m)

        blend.BlendOp = AC_SRC_OVER
        blend.BlendFlags = 0
        ' A constant alpha of 255 leaves each pixel's own alpha unscaled.
        blend.SourceConstantAlpha = 255
        blend.AlphaFormat = AC_SRC_ALPHA

        ' With ULW_ALPHA and AC_SRC_ALPHA the bitmap's own per-pixel alpha shapes the window and
        ' the colour key is ignored. The window takes its position from Location and its size
        ' from the bitmap.
        Dim re As Boolean = UpdateLayeredWindow(Handle, Dc, Location, New Size(SrcBmp.Width, SrcBmp.Height), DstDc, New Point(0, 0), 0, _
          blend, ULW_ALPHA)

        SelectObject(DstDc, m2)

        DeleteObject(m)
        DstGr.ReleaseHdc(DstDc)
        ParentGr.ReleaseHdc(Dc)

        DstGr.Dispose()
        ParentGr.Dispose()

        If re = False Then
            Throw New ApplicationException(Marshal.GetLastWin32Error.ToString)
        End If

    End Sub
    ''' <summary>
    ''' Settings are read again and only position, alarm digits, language and mode are overwritten,
    ''' so other values such as NtpUrl are written back as read. Mode stores intModeOld, not the
    ''' current intMode.
    ''' </summary>
    Private Sub STW_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Sett As New Settings
        Dim set_data As Settings
        set_data = Sett.SettingRead
        set_data.Position = Me.Location
        ' The array is stored as it is and read back at load. It must have four elements, because
        ' the alarm input, its drawing and JustTimeEvent read all four digits.
        set_data.AlarmTime = intAlarmDigit
        set_data.Lang = strSelectLang
        set_data.Mode = intModeOld
        set_data.SettingWrite()

    End Sub
    ''' <summary>
    ''' Acts only in alarm-input mode. Digits fill intAlarmDigit at intInputDigit and move the
    ''' cursor on. Left and Right move the cursor within 0–3. Enter arms the alarm with the digits
    ''' as they stand, and Escape disarms it; both return to intModeOld. Any other key is ignored.
    ''' </summary>
    Private Sub STW_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim inputVal As Integer = 0
        If intMode = Settings.TSWMode.InputAlarmMode Then
            Select Case e.KeyCode
                Case System.Windows.Forms.Keys.D0, System.Windows.Forms.Keys.NumPad0
                    inputVal = 0
                Case System.Windows.Forms.Keys.D1, System.Windows.Forms.Keys.NumPad1
                    inputVal = 1
                Case System.Windows.Forms.Keys.D2, System.Windows.Forms.Keys.NumPad2
                    inputVal = 2
                Case System.Windows.Forms.Keys.D3, System.Windows.Forms.Keys.NumPad3
                    inputVal = 3
                Case System.Windows.Forms.Keys.D4, System.Windows.Forms.Keys.NumPad4
                    inputVal = 4
                Case System.Windows.Forms.Keys.D5, System.Windows.Forms.Keys.NumPad5
                    inputVal = 5
                Case System.Windows.Forms.Keys.D6, System.Windows.Forms.Keys.NumPad6
                    inputVal = 6
                Case System.Windows.Forms.Keys.D7, System.Windows.Forms.Keys.NumPad7
                    inputVal = 7
                Case System.Windows.Forms.Keys.D8, System.Windows.Forms.Keys.NumPad8
                    inputVal = 8
                Case System.Windows.Forms.Keys.D9, System.Windows.Forms.Keys.NumPad9
                    inputVal = 9
                Case System.Windows.Forms.Keys.Enter, System.Windows.Forms.Keys.Return
                    'アラーム終了
                    flgAlarm = True
                    setWatchMode(intModeOld)

                    Exit Sub
                Case System.Windows.Forms.Keys.Escape
                    '入力キャンセル
                    flgAlarm = False
                    setWatchMode(intModeOld)
                    Exit Sub
                Case System.Windows.Forms.Keys.Right
                    '次の位置へ
                    If intInputDigit < 3 Then
                        intInputDigit = intInputDigit + 1
                    End If
                    Exit Sub
                Case System.Windows.Forms.Keys.Left
                    '前の位置へ
                    If intInputDigit > 0 Then
                        intInputDigit = intInputDigit - 1
                    End If
                    Return
                Case Else
                    Return
            End Select

            ' Keeps the entry a valid 24-hour time: hour tens 0–2, hour units 0–3 when the tens is
            ' 2, minute tens 0–5, and any minute units. A refused digit leaves the cursor where it
            ' is. For example, after typing 2, the key 5 is refused because 25 is not an hour,
            ' while 3 is taken, giving 23.
            Select Case intInputDigit
                Case 0
                    If inputVal > 2 Then
                        Exit Sub
                    End If
                Case 1
                    If intAlarmDigit(0) = 2 And inputVal > 3 Then
                        Exit Sub
                    End If
                Case 2
                    If inputVal > 5 Then
                        Exit Sub
                    End If
                Case 3
            End Select
            intAlarmDigit(intInputDigit) = inputVal
            intInputDigit = intInputDigit + 1
            ' The fourth accepted digit arms the alarm and leaves input mode. For example, typing
            ' 1, 9, 3, 0 sets 19:30.
            If intInputDigit = 4 Then
                flgAlarm = True
                setWatchMode(intModeOld)
            End If

        End If

    End Sub
    ''' <summary>
    ''' Order matters here. setLanguage fills the menu and tooltip texts, the alarm digits must be
    ''' in place before any draw reads them, and setWatchMode has to set intMode before
    ''' ImageDrawMain chooses what to draw. The clock timer's Tick runs on this UI thread, so it
    ''' cannot redraw before this handler returns.
    ''' </summary>
    Private Sub STW_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '設定ファイルの読込と言語の設定
        Dim Sett As New Settings
        Dim set_data As Settings
        set_data = Sett.SettingRead
        Me.Location = set_data.Position
        setLanguage(set_data.Lang)
        intAlarmDigit = set_data.AlarmTime
        Me.tmrClock.Start()
        setWatchMode(set_data.Mode)
        intModeOld = set_data.Mode
        '新規作成のメイン画像描画
        Me.ImageDrawMain()
    End Sub
    ''' <summary>
    ''' Any name other than the four handled ones falls back to Japanese and stores "Japanese" in
    ''' strSelectLang, so an unknown or empty setting is saved as Japanese on close. Menu items show
    ''' the new texts at once. Tooltips use the new strings the next time STW_MouseMove sets one.
    ''' </summary>
    Private Sub setLanguage(ByVal strLang As String)
        Dim setLang As New Language
        Select Case strLang
            Case "Japanese"
                setLang = setLang.getJapanese
            Case "English"
                setLang = setLang.getEnglish
            Case "Indonesian"
                setLang = setLang.getIndonesian
            Case "Chinese(Traditional)"
                setLang = setLang.getChinese
            Case Else
                setLang = setLang.getJapanese
                strLang = "Japanese"
        End Select

        '言語ステータス
        strSelectLang = strLang
        strStop = setLang.strStopToolTip
        strStart = setLang.strStartToolTip
        strReset = setLang.strResetToolTip
        strClose = setLang.strCloseToolTip
        strMinimum = setLang.strMinimumToolTip
        strAdjust = setLang.strAdjustToolTip
        '各メニュー
        Me.STWMenuAlarm.Text = setLang.strSTWMenuAlarm
        Me.STWMenuAlarm.ToolTipText = setLang.strSTWMenuAlarmToolTip
        Me.STWMenuTimeDisp.Text = setLang.strSTWMenuTimeDisp
        Me.STWMenuTimeDisp12h.Text = setLang.strSTWMenuTimeDisp12h
        Me.STWMenuTimeDisp24h.Text = setLang.strSTWMenuTimeDisp24h
        Me.STWMenuTopmost.Text = setLang.strSTWMenuTopmost
        Me.STWMenuKotei.Text = setLang.strSTWMenuKotei
        Me.STWMenuLog.Text = setLang.strSTWMenuLog
        Me.STWMenuLog.ToolTipText = setLang.strSTWMenuLogToolTip
        Me.STWMenuEnd.Text = setLang.strSTWMenuEnd

        Me.strMessageON = setLang.strLogMessageON
        Me.strMessageOFF = setLang.strLogMessageOFF

        Me.SetMenuTooltip()

    End Sub
    ''' <summary>
    ''' Turns on item tooltips for the context menu so the ToolTipText that setLanguage gives the
    ''' alarm and log items is shown.
    ''' </summary>
    Private Sub SetMenuTooltip()
        CMenuSTW.ShowItemToolTips = True
        CMenuSTW.Refresh()
    End Sub
    ''' <summary>
    ''' Blanks the tooltip of each drop-down entry whose type is exactly ToolStripMenuItem; the
    ''' type-name test skips separators and other item types. The assignment through Object is
    ''' late-bound and compiles only with Option Strict Off.
    ''' </summary>
    Private Sub TooltipClear(ByVal mnu As System.Windows.Forms.ToolStripMenuItem)
        Dim itm As Object
        For Each itm In mnu.DropDownItems
            If itm.GetType().ToString() = "System.Windows.Forms.ToolStripMenuItem" Then
                itm.ToolTipText = ""
            End If
        Next itm
    End Sub
    Private Sub STWMenuEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles STWMenuEnd.Click
        Me.Close()

    End Sub
    ''' <summary>
    ''' The first press starts the stopwatch and plays the first sound. While the stopwatch runs,
    ''' each further press toggles a split. Turning a split on plays the second sound and logs
    ''' "Split", which also captures the frozen reading. Turning it off plays the first sound and
    ''' the display follows the live time again. The stopwatch timer is enabled on every call, but
    ''' its Tick redraws only while running without a split.
    ''' </summary>
    Private Sub OnstpwchStart()
        Me.tmrStopwatch.Enabled = True
        If (Not Me.stopWatch.IsRunning) Then
            ' Logged before Start, so the entry records the elapsed time at the moment of
            ' starting: 0 after a reset, or the paused total when resuming.
            postLog("Start")
            Me.stopWatch.Start()
            My.Computer.Audio.Play( _
                My.Resources.STWsound1, _
                Microsoft.VisualBasic.AudioPlayMode.Background)
        Else
            If flgTimerSplit Then
                flgTimerSplit = False
                My.Computer.Audio.Play( _
                    My.Resources.STWsound1, _
                    Microsoft.VisualBasic.AudioPlayMode.Background)
            Else
                flgTimerSplit = True
                My.Computer.Audio.Play( _
                    My.Resources.STWsound2, _
                    Microsoft.VisualBasic.AudioPlayMode.Background)
                postLog("Split")
            End If
        End If
        Me.ImageDrawMain()
    End Sub
    ''' <summary>
    ''' During a split this skips redraws so the live time does not replace the frozen reading.
    ''' </summary>
    Private Sub tmrStopwatch_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrStopwatch.Tick
        If Me.stopWatch.IsRunning And flgTimerSplit = False Then
            Me.ImageDrawMain()
        End If
    End Sub
    ''' <summary>
    ''' Pauses without clearing the elapsed time, so a later Start resumes from it. Clearing
    ''' flgTimerSplit makes the next draw show the stopped total instead of the split reading.
    ''' "Pause" is logged even if the stopwatch was already stopped.
    ''' </summary>
    Private Sub OnstpwchStop()
        Me.stopWatch.Stop()
        postLog("Pause")

        Me.ImageDrawMain()
        My.Computer.Audio.Play( _
            My.Resources.STWsound2, _
            Microsoft.VisualBasic.AudioPlayMode.Background)

        flgTimerSplit = False
        Me.ImageDrawMain()
    End Sub
    ''' <summary>
    ''' Works in two steps. The first Reset stops and clears the stopwatch. A second Reset, on a
    ''' cleared stopwatch in stopwatch mode, returns to intModeOld. In a clock mode with an idle
    ''' stopwatch the second branch runs, so Reset logs and plays the sound but the clock stays
    ''' shown.
    ''' </summary>
    Private Sub OnstpwchReset()

        If Me.stopWatch.IsRunning = False And Me.stopWatch.ElapsedMilliseconds = 0 And intMode = Settings.TSWMode.StopWatchMode Then
            'スットプウォッチリセット中の場合
            setWatchMode(intModeOld)

        Else
            'スットプウォッチ動作中の場合
            Me.stopWatch.Stop()
            Me.stopWatch.Reset()
            postLog("Reset")
            Me.ImageDrawMain()
            My.Computer.Audio.Play( _
                My.Resources.STWsound2, _
                Microsoft.VisualBasic.AudioPlayMode.Background)

            flgTimerSplit = False

        End If
        Me.ImageDrawMain()

    End Sub

    Private Sub STWMenuTopmost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles STWMenuTopmost.Click

        ' The right side is a comparison, so this toggles the check, and TopMost then follows it.
        STWMenuTopmost.Checked = STWMenuTopmost.Checked = False
        Me.TopMost = STWMenuTopmost.Checked

    End Sub

    Private Sub STWMenuKotei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles STWMenuKotei.Click
        ' Toggles the check. While it is checked, STW_MouseMove clears flgMove, so the window
        ' cannot be dragged.
        STWMenuKotei.Checked = STWMenuKotei.Checked = False

    End Sub
    Private Sub STWMenuLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles STWMenuLog.Click
        ' Toggles the check and flgPostLog with it, then shows the localized on or off message.
        STWMenuLog.Checked = STWMenuLog.Checked = False

        If STWMenuLog.Checked Then
            Me.flgPostLog = True
            MsgBox(strMessageON, MsgBoxStyle.Information)
        Else
            Me.flgPostLog = False
            MsgBox(strMessageOFF, MsgBoxStyle.Information)
        End If

    End Sub

    ''' <summary>
    ''' The grab point is taken only when no drag is active, so a second press during a drag keeps
    ''' the first anchor. The redraw shows the pressed image of the button under the cursor. Close
    ''' and minimize act on press, not on click, and are tested against pntMouse from the last move.
    ''' </summary>
    Private Sub STW_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        If flgMove = False Then
            intPointX = e.X
            intPointY = e.Y
        End If
        flgMove = True
        Me.ImageDrawMain()


        'ボタン操作
        If (0 <= pntMouse.Y) And (pntMouse.Y <= 11) Then
            If (213 <= pntMouse.X) And (pntMouse.X <= 245) Then
                'マウスカーソルが閉じるボタン上にある場合
                Me.Close()

            ElseIf (184 <= pntMouse.X) And (pntMouse.X <= 200) Then
                'マウスカーソルが最小化ボタン上にある場合
                Me.WindowState = FormWindowState.Minimized
                ' Clears the drag flag so later mouse moves do not drag the window without a new
                ' press.
                flgMove = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' While flgMove is set, the window shifts by the cursor's offset from the grab point. Because
    ''' e is in client coordinates, this keeps the grabbed pixel under the cursor. For example, a
    ''' grab at (40,10) followed by a move to (45,12) shifts the window 5 right and 2 down. The
    ''' cursor and tooltip change only when the cursor type changes, and every move ends with a full
    ''' redraw for hover images.
    ''' </summary>
    Private Sub STW_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        'ウィンドウ移動
        If STWMenuKotei.Checked = True Then
            flgMove = False
        End If
        If flgMove Then
            Me.Top += e.Y - intPointY
            Me.Left += e.X - intPointX
        End If

        Me.pntMouse.X = e.X
        Me.pntMouse.Y = e.Y


        'ボタン操作
        If (85 <= Me.pntMouse.Y) And (pntMouse.Y <= 112) Then
            If (18 <= Me.pntMouse.X) And (Me.pntMouse.X < 86) Then
                If Me.Cursor <> Windows.Forms.Cursors.Hand Then
                    Me.Cursor = Windows.Forms.Cursors.Hand
                    setToolTip(strStart)
                End If

            ElseIf (91 <= Me.pntMouse.X) And (Me.pntMouse.X < 159) Then
                If Me.Cursor <> Windows.Forms.Cursors.Hand Then
                    Me.Cursor = Windows.Forms.Cursors.Hand
                    setToolTip(strStop)
                End If

            ElseIf (163 <= Me.pntMouse.X) And (Me.pntMouse.X < 231) Then
                If Me.Cursor <> Windows.Forms.Cursors.Hand Then
                    Me.Cursor = Cursors.Hand
                    setToolTip(Me.strReset)
                End If

            Else
                If Me.Cursor <> Windows.Forms.Cursors.Default Then
                    Me.Cursor = Windows.Forms.Cursors.Default
                    setToolTip("")
                End If


            End If

            'ボタン操作
        ElseIf (0 <= Me.pntMouse.Y) And (pntMouse.Y <= 11) Then
            If (213 <= Me.pntMouse.X) And (Me.pntMouse.X <= 245) Then
                'マウスカーソルが閉じるボタン上にある場合
                If Me.Cursor <> Windows.Forms.Cursors.Hand Then
                    Me.Cursor = Windows.Forms.Cursors.Hand
                    setToolTip(Me.strClose)
                End If

            ElseIf (184 <= Me.pntMouse.X) And (Me.pntMouse.X <= 200) Then
                'マウスカーソルが最小化ボタン上にある場合
                If Me.Cursor <> Windows.Forms.Cursors.Hand Then
                    Me.Cursor = Windows.Forms.Cursors.Hand
                    setToolTip(Me.strMinimum)
                End If

            Else
                If Me.Cursor <> Windows.Forms.Cursors.Default Then
                    Me.Cursor = Windows.Forms.Cursors.Default
                    setToolTip("")
                End If

            End If
            'ボタン操作
        ElseIf (68 <= Me.pntMouse.Y) And (pntMouse.Y <= 78) Then
            If (10 <= Me.pntMouse.X) And (Me.pntMouse.X <= 20) Then
                If Me.Cursor <> Windows.Forms.Cursors.Hand Then
                    Me.Cursor = Windows.Forms.Cursors.Hand
                    setToolTip(Me.strAdjust)
                End If
            Else
                If Me.Cursor <> Windows.Forms.Cursors.Default Then
                    Me.Cursor = Windows.Forms.Cursors.Default
                    setToolTip("")
                End If
            End If
        Else
            If Me.Cursor <> Windows.Forms.Cursors.Default Then
                Me.Cursor = Windows.Forms.Cursors.Default
                setToolTip("")
            End If
        End If

        'ボタン描画
        Me.ImageDrawMain()
        Return

    End Sub

    ''' <summary>
    ''' After a drag, the window is clamped to the working area read at construction. It may hang up
    ''' to 30 pixels past the right and bottom edges but not past the top or left. For example, with
    ''' a 1040-pixel-high area and a 120-pixel-high form, Top is limited to 950.
    ''' </summary>
    Public Sub STW_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp

        'ウィンドウ移動
        If flgMove Then
            If Me.Top > ((intDisplayHeight - Me.Height) + 30) Then
                Me.Top = ((intDisplayHeight - Me.Height) + 30)
            End If

            If Me.Left > ((intDisplayWidth - Me.Width) + 30) Then
                Me.Left = (intDisplayWidth - Me.Width) + 30
            End If

            If Me.Top < 0 Then
                Me.Top = 0
            End If

            If Me.Left < 0 Then
                Me.Left = 0
            End If

        End If
        flgMove = False
        intPointY = 0
        intPointX = 0

    End Sub
    ''' <summary>
    ''' Disposes the form's tip component and replaces it with a new balloon tooltip holding str, so
    ''' only the newest text is attached to the form. Callers pass an empty string when the cursor
    ''' leaves a button.
    ''' </summary>
    Private Sub setToolTip(ByVal str As Object)

        tip.Dispose()
        tip = New ToolTip()
        tip.IsBalloon = True
        tip.SetToolTip(Me, CStr(str))

    End Sub
    ''' <summary>
    ''' Dispatches by pntMouse. Start first switches to stopwatch mode so the running time is drawn;
    ''' Stop and Reset act in any mode. The adjust button switches to time-adjust mode and redraws,
    ''' then calls Synchronize on this thread. The form stays unresponsive until Synchronize
    ''' returns, and the previous mode is then restored.
    ''' </summary>
    Private Sub STW_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseClick

        If (85 <= Me.pntMouse.Y) And (pntMouse.Y <= 112) Then
            If (18 <= Me.pntMouse.X) And (Me.pntMouse.X < 86) Then
                'スタートボタン

                setWatchMode(Settings.TSWMode.StopWatchMode)
                Me.OnstpwchStart()

            End If
            If (91 <= Me.pntMouse.X) And (Me.pntMouse.X < 159) Then
                'ストップボタン
                Me.OnstpwchStop()

            End If
            If (163 <= Me.pntMouse.X) And (Me.pntMouse.X < 231) Then
                'リセットボタン 
                Me.OnstpwchReset()

            End If
        ElseIf (68 <= Me.pntMouse.Y) And (pntMouse.Y <= 78) Then
            If (10 <= Me.pntMouse.X) And (Me.pntMouse.X <= 20) Then
                Dim intOldMode As Settings.TSWMode = intMode
                setWatchMode(Settings.TSWMode.AdjustTimeMode)
                Me.ImageDrawMain()
                Synchronize()
                setWatchMode(intOldMode)
                Me.ImageDrawMain()

            End If
        End If

    End Sub
    ''' <summary>
    ''' Reads NtpUrl from settings and gets a Date from the NTP helper. It sets the system date and
    ''' then the time of day from that Date, and on success plays the chime to completion. Any
    ''' exception from the query or from the clock change is caught here and shown as a fixed
    ''' Japanese message, whatever language is selected.
    ''' </summary>
    Private Sub Synchronize()
        Dim Sett As New Settings
        Dim set_data As Settings
        set_data = Sett.SettingRead
        Dim myDate As Date
        Try
            myDate = SolmeTix.Net.getNTP.DoSocketNTPTime(set_data.NtpUrl)
            DateAndTime.Today = myDate
            DateAndTime.TimeOfDay = myDate
            My.Computer.Audio.Play( _
            My.Resources.zihou, _
            Microsoft.VisualBasic.AudioPlayMode.WaitToComplete)

        Catch ex As Exception
            MsgBox("日時を変更できませんでした。" & vbCrLf & _
                    "１、日時を変更する権限が無い場合があります。" & vbCrLf & _
                    "２、NTPサーバーがサービスを休止してる場合があります。")

        End Try

    End Sub
    ''' <summary>
    ''' Builds the whole face on a copy of the base image, in this order: the three buttons, their
    ''' pressed images during a press, the close or minimize highlight under the cursor, then the
    ''' icon and digits for the mode at (55,40). The result goes to the window through
    ''' SetFormBitmap, and any exception from it is caught and dropped. Both clock modes also run
    ''' the minute-change alarm check here, so the check happens only while a clock face is drawn.
    ''' </summary>
    Private Sub ImageDrawMain()

        '初期設定
        Dim BaseImage As Bitmap = My.Resources.STW_base.Clone
        Dim MainGraph As Graphics = System.Drawing.Graphics.FromImage(BaseImage)


        'スタート、ストップ、リセットボタン描画
        MainGraph.DrawImage(My.Resources.start, _
            18, 85)

        MainGraph.DrawImage(My.Resources._stop, _
            91, 85)

        MainGraph.DrawImage(My.Resources.reset, _
            163, 85)

        'ボタン操作
        If (Me.flgMove = True) Then
            If (85 <= Me.pntMouse.Y) And (pntMouse.Y <= 112) Then
                If (18 <= Me.pntMouse.X) And (Me.pntMouse.X < 86) Then

                    MainGraph.DrawImage(My.Resources.start_push, _
                        18, 85)

                End If

                If (91 <= Me.pntMouse.X) And (Me.pntMouse.X < 159) Then

                    MainGraph.DrawImage(My.Resources.stop_push, _
                        91, 85)

                End If

                If (163 <= Me.pntMouse.X) And (Me.pntMouse.X < 231) Then

                    MainGraph.DrawImage(My.Resources.reset_push, _
                        163, 85)

                End If
            End If
        End If

        'ボタン操作
        If (0 <= Me.pntMouse.Y) And (pntMouse.Y <= 11) Then
            If (213 <= Me.pntMouse.X) And (Me.pntMouse.X <= 245) Then
                'マウスカーソルが閉じるボタン上にある場合
                MainGraph.DrawImage(My.Resources.close_push, _
                    213, 0)
            ElseIf (184 <= Me.pntMouse.X) And (Me.pntMouse.X <= 200) Then
                'マウスカーソルが最小化ボタン上にある場合
                MainGraph.DrawImage(My.Resources.mini_push, _
                    182, 0)
            End If
        End If


        Select Case intMode

            Case Settings.TSWMode.Watch12hMode
                MainGraph.DrawImage(My.Resources.icon_watch, _
                    25, 32)

                If flgAlarm Then
                    MainGraph.DrawImage(My.Resources.icon_alarm, _
                        25, 56)
                End If

                Dim Hour As Integer
                Dim Minute As Integer
                Dim Second As Integer
                '時間の取得（現状把握中）
                Dim myDate As System.DateTime = DateTime.Now
                Second = myDate.Second
                Minute = myDate.Minute
                Hour = myDate.Hour
                If (Hour < 12) Then
                    MainGraph.DrawImage(My.Resources.am, _
                        202, 34)
                Else
                    MainGraph.DrawImage(My.Resources.pm, _
                        202, 44)
                    ' Converts to 12-hour digits; for example, 15:07 is drawn as 03:07 with the pm
                    ' image. JustTimeEvent still receives the 24-hour myDate.Hour, so it matches
                    ' the 24-hour alarm digits.
                    Hour = Hour - 12
                End If
                ' While a split is held, the previous time bitmap is drawn again instead of a new
                ' one.
                If (flgTimerSplit = False) Then
                    If bmpTimerSplit IsNot Nothing Then bmpTimerSplit.Dispose()
                    bmpTimerSplit = _
                        CreateTimeBitmap(-1, Hour, Minute, Second)
                End If

                MainGraph.DrawImage(bmpTimerSplit, 55, 40)

                ' Runs once for each minute change seen by the clock draws.
                If (intOldJust <> Minute) Then
                    intOldJust = Minute
                    JustTimeEvent(myDate.Hour, myDate.Minute)

                End If

            Case Settings.TSWMode.Watch24hMode
                MainGraph.DrawImage(My.Resources.icon_watch, _
                    25, 32)

                If flgAlarm Then
                    MainGraph.DrawImage(My.Resources.icon_alarm, _
                        25, 56)
                End If

                Dim Hour As Integer
                Dim Minute As Integer
                Dim Second As Integer
                '時間の取得（現状把握中）
                Dim myDate As System.DateTime = DateTime.Now
                Second = myDate.Second
                Minute = myDate.Minute
                Hour = myDate.Hour
                If (flgTimerSplit = False) Then
                    If bmpTimerSplit IsNot Nothing Then bmpTimerSplit.Dispose()
                    bmpTimerSplit = _
                        CreateTimeBitmap(-1, Hour, Minute, Second)
                End If

                MainGraph.DrawImage(bmpTimerSplit, 55, 40)

                If (intOldJust <> Minute) Then
                    intOldJust = Minute
                    JustTimeEvent(myDate.Hour, myDate.Minute)

                End If

            Case Settings.TSWMode.StopWatchMode
                MainGraph.DrawImage(My.Resources.icon_stopwatch, _
                    25, 44)

                Dim Hour As Integer
                Dim Minute As Integer
                Dim Second As Integer
                Dim Millisecond As Integer
                ' Elapsed time in hundredths of a second, split into fields by integer division.
                ' For example, 83,456 ms gives CInt(8345.6) = 8346 hundredths, that is 83 s and 46
                ' hundredths, then 1 min 23 s, drawn as 00:01:23.46.
                Millisecond = CInt(stopWatch.ElapsedMilliseconds / 10)
                Second = Millisecond \ 100
                Minute = Second \ 60
                Hour = Minute \ 60
                Millisecond = Millisecond - (Second * 100)
                Second = Second - (Minute * 60)
                Minute = Minute - (Hour * 60)

                ' The old bitmap is disposed here on every draw because both branches below
                ' replace it.
                If bmpTimerSplit IsNot Nothing Then bmpTimerSplit.Dispose()
                If (flgTimerSplit = False) Then
                    bmpTimerSplit = _
                        CreateTimeBitmap(Hour, Minute, Second, Millisecond)
                Else
                    bmpTimerSplit = _
                        CreateTimeBitmap(intGlobalSTWHour, intGlobalSTWMinute, intGlobalSTWSecond, intGlobalSTWMillisecond)
                End If

                MainGraph.DrawImage(bmpTimerSplit, 55, 40)

            Case Settings.TSWMode.InputAlarmMode
                If bmpTimerSplit IsNot Nothing Then bmpTimerSplit.Dispose()
                ' The hour field is left blank with -1, so the alarm's hour and minute land in the
                ' second and third fields, and the hundredths are blank too.
                bmpTimerSplit = _
                        CreateTimeBitmap(-1, Me.intAlarmDigit(0) * 10 + Me.intAlarmDigit(1), Me.intAlarmDigit(2) * 10 + Me.intAlarmDigit(3), -1)
                MainGraph.DrawImage(bmpTimerSplit, 55, 40)

                'アラームを入力中の場合の描画
                Dim intDivtime As Integer
                Dim intMod As Integer
                Dim int0Width As Integer = My.Resources.b0.Width
                Dim intcolonWidth As Integer = My.Resources.colon.Width

                ' Blink phase: CInt rounds Millisecond/500 to 0, 1 or 2, and even values hide the
                ' digit under the cursor. For example, 100 ms gives 0 (hidden), 600 ms gives 1
                ' (shown) and 900 ms gives 2 (hidden).
                intDivtime = CInt(Now.Millisecond / 500)
                intMod = intDivtime Mod 2
                If intMod = 0 Then

                    ' Each case hides one digit by drawing a b0-sized patch of the untouched base
                    ' image over it. The patch comes from (55,40) of the base, where the blank
                    ' hour field sits. The x offsets skip the blank hour field and its colon, then
                    ' add digit widths and the second colon. This assumes every large digit is as
                    ' wide as b0.
                    Select Case Me.intInputDigit
                        Case 0
                            MainGraph.DrawImage(My.Resources.STW_base, _
                                55 + int0Width + int0Width + intcolonWidth, 40, _
                                New RectangleF(55, 40, My.Resources.b0.Width, My.Resources.b0.Height), _
                                GraphicsUnit.Pixel)
                        Case 1
                            MainGraph.DrawImage(My.Resources.STW_base, _
                                    55 + int0Width + int0Width + intcolonWidth + int0Width, 40, _
                                    New RectangleF(55, 40, My.Resources.b0.Width, My.Resources.b0.Height), _
                                    GraphicsUnit.Pixel)
                        Case 2
                            MainGraph.DrawImage(My.Resources.STW_base, _
                                    55 + int0Width + int0Width + intcolonWidth + int0Width + int0Width + intcolonWidth, 40, _
                                    New RectangleF(55, 40, My.Resources.b0.Width, My.Resources.b0.Height), _
                                    GraphicsUnit.Pixel)
                        Case 3
                            MainGraph.DrawImage(My.Resources.STW_base, _
                                    55 + int0Width + int0Width + intcolonWidth + int0Width + int0Width + intcolonWidth + int0Width, 40, _
                                    New RectangleF(55, 40, My.Resources.b0.Width, My.Resources.b0.Height), _
                                    GraphicsUnit.Pixel)
                    End Select
                End If

            Case Settings.TSWMode.AdjustTimeMode
                MainGraph.DrawImage(My.Resources.icon_adjust, _
                    25, 68)
                ' Shows 88:88:88 with blank hundredths while the time is being adjusted.
                MainGraph.DrawImage(CreateTimeBitmap(88, 88, 88, -1), _
                    55, 40)

        End Select

        Try
            SetFormBitmap(BaseImage)

        Catch ex As Exception
        End Try

        BaseImage.Dispose()
        MainGraph.Dispose()

    End Sub
    ''' <summary>
    ''' Draws HH:MM:SS plus small hundredths into a new bitmap sized to fit, in two passes: the
    ''' first adds up widths and heights, the second draws at the same running x. Each value must be
    ''' -1 or 0–99. A -1 keeps the field's space, measured with the 0 digit, but draws nothing, and
    ''' a blank hour also leaves out its colon. Digits are split by Int(n / 10) and n - tens * 10,
    ''' so 47 gives 4 and 7. The returned bitmap belongs to the caller.
    ''' </summary>
    Private Function CreateTimeBitmap(ByVal intHour As Integer, ByVal intMinute As Integer, ByVal intSecond As Integer, ByVal intMillisecond As Integer) As Bitmap
        Dim bm As Bitmap
        Dim bmbuf As Bitmap()
        Dim bmbuf2 As Bitmap()
        ReDim bmbuf(10)
        ReDim bmbuf2(10)
        ' Slots 0–9 of bmbuf hold the large digits for hours, minutes and seconds, and bmbuf2
        ' holds the small hundredths digits.
        bmbuf(1) = My.Resources.b1
        bmbuf(2) = My.Resources.b2
        bmbuf(3) = My.Resources.b3
        bmbuf(4) = My.Resources.b4
        bmbuf(5) = My.Resources.b5
        bmbuf(6) = My.Resources.b6
        bmbuf(7) = My.Resources.b7
        bmbuf(8) = My.Resources.b8
        bmbuf(9) = My.Resources.b9
        bmbuf(0) = My.Resources.b0
        bm = My.Resources.colon
        bmbuf2(1) = My.Resources.s1
        bmbuf2(2) = My.Resources.s2
        bmbuf2(3) = My.Resources.s3
        bmbuf2(4) = My.Resources.s4
        bmbuf2(5) = My.Resources.s5
        bmbuf2(6) = My.Resources.s6
        bmbuf2(7) = My.Resources.s7
        bmbuf2(8) = My.Resources.s8
        bmbuf2(9) = My.Resources.s9
        bmbuf2(0) = My.Resources.s0

        Dim Width As Integer = 0
        Dim Height As Integer = 0

        '画像幅の計算
        Width = 0
        'Hour
        If intHour <> -1 Then
            Width = Width + bmbuf(Int(intHour / 10)).Width
            Width = Width + bmbuf((intHour - (Int(intHour / 10) * 10))).Width
        Else
            Width = Width + bmbuf(0).Width
            Width = Width + bmbuf(0).Width
        End If
        Width = Width + bm.Width

        'Minute
        If intMinute <> -1 Then
            Width = Width + bmbuf(Int(intMinute / 10)).Width
            Width = Width + bmbuf((intMinute - (Int(intMinute / 10) * 10))).Width
        Else
            Width = Width + bmbuf(0).Width
            Width = Width + bmbuf(0).Width
        End If
        Width = Width + bm.Width

        'Second
        If intSecond <> -1 Then
            Width = Width + bmbuf(Int(intSecond / 10)).Width
            Width = Width + bmbuf((intSecond - (Int(intSecond / 10) * 10))).Width
        Else
            Width = Width + bmbuf(0).Width
            Width = Width + bmbuf(0).Width
        End If

        'Millisecond
        If intMillisecond <> -1 Then
            Width = Width + bmbuf2(Int(intMillisecond / 10)).Width
            Width = Width + bmbuf2(intMillisecond - (Int(intMillisecond / 10) * 10)).Width
        Else
            Width = Width + bmbuf2(0).Width
            Width = Width + bmbuf2(0).Width
        End If

        ' This 5-pixel gap before the small hundredths digits must match the gap added while
        ' drawing them below, or the bitmap width will be wrong.
        Width = Width + 5


        '画像高さの計算
        'Hour
        If (intHour <> -1 AndAlso Height < bmbuf(Int(intHour / 10)).Height) Then
            ' Height becomes the tallest large digit or colon among the fields given; the
            ' hundredths do not count, since they are drawn bottom-aligned within it. At least one
            ' of hour, minute or second must be given, or Height stays 0 and the Bitmap
            ' constructor rejects it.
            Height = bmbuf(Int(intHour / 10)).Height
        End If
        If (intHour <> -1 AndAlso Height < bmbuf((intHour - (Int(intHour / 10) * 10))).Height) Then
            Height = bmbuf((intHour - (Int(intHour / 10) * 10))).Height
        End If
        If (intHour <> -1 AndAlso Height < bm.Height) Then
            Height = bm.Height
        End If

        'Minute
        If (intMinute <> -1 And Height < bmbuf(Int(intMinute / 10)).Height) Then
            Height = bmbuf(Int(intMinute / 10)).Height
        End If
        If (intMinute <> -1 And Height < bmbuf((intMinute - (Int(intMinute / 10) * 10))).Height) Then
            Height = bmbuf((intMinute - (Int(intMinute / 10) * 10))).Height
        End If
        If (intMinute <> -1 And Height < bm.Height) Then
            Height = bm.Height
        End If

        'Second
        If (intSecond <> -1 And Height < bmbuf(Int(intSecond / 10)).Height) Then
            Height = bmbuf(Int(intSecond / 10)).Height
        End If
        If (intSecond <> -1 And Height < bmbuf((intSecond - (Int(intSecond / 10) * 10))).Height) Then
            Height = bmbuf((intSecond - (Int(intSecond / 10) * 10))).Height
        End If

        Dim bitmapBuf As New Bitmap(Width, Height)
        Dim graphicBuf As Graphics
        graphicBuf = Graphics.FromImage(bitmapBuf)

        '画像幅の設定
        Width = 0

        'Hour
        If (intHour <> -1) Then

            graphicBuf.DrawImage(bmbuf(Int(intHour / 10)), Width, 0)
            Width = Width + bmbuf(Int(intHour / 10)).Width

            graphicBuf.DrawImage(bmbuf((intHour - (Int(intHour / 10) * 10))), Width, 0)
            Width = Width + bmbuf((intHour - (Int(intHour / 10) * 10))).Width

        Else
            Width = Width + bmbuf(0).Width
            Width = Width + bmbuf(0).Width


        End If

        ' The first colon is drawn only when the hour is given, but its width is always counted,
        ' so the minutes keep the same x.
        If (intHour <> -1) Then
            graphicBuf.DrawImage(bm, Width, 0)

        End If
        Width = Width + bm.Width

        'Minute

        If (intMinute <> -1) Then
            graphicBuf.DrawImage(bmbuf(Int(intMinute / 10)), Width, 0)
            Width = Width + bmbuf(Int(intMinute / 10)).Width

            graphicBuf.DrawImage(bmbuf((intMinute - (Int(intMinute / 10) * 10))), Width, 0)
            Width = Width + bmbuf((intMinute - (Int(intMinute / 10) * 10))).Width

        Else
            Width = Width + bmbuf(0).Width
            Width = Width + bmbuf(0).Width

        End If

        If (intMinute <> -1) Then
            graphicBuf.DrawImage(bm, Width, 0)
        End If
        Width = Width + bm.Width


        'Second
        If (intSecond <> -1) Then
            graphicBuf.DrawImage(bmbuf(Int(intSecond / 10)), Width, 0)
            Width = Width + bmbuf(Int(intSecond / 10)).Width

            graphicBuf.DrawImage(bmbuf((intSecond - (Int(intSecond / 10) * 10))), Width, 0)
            Width = Width + bmbuf((intSecond - (Int(intSecond / 10) * 10))).Width
        Else
            Width = Width + bmbuf(0).Width
            Width = Width + bmbuf(0).Width
        End If

        Width = Width + 5

        If (intMillisecond <> -1) Then
            ' Each small digit is placed at Height minus its own height, so its bottom lines up
            ' with the large digits.
            graphicBuf.DrawImage(bmbuf2(Int(intMillisecond / 10)), Width, (Height - bmbuf2(Int(intMillisecond / 10)).Height))
            Width = Width + bmbuf2(Int(intMillisecond / 10)).Width
            graphicBuf.DrawImage(bmbuf2((intMillisecond - (Int(intMillisecond / 10) * 10))), Width, (Height - bmbuf2(intMillisecond - (Int(intMillisecond / 10) * 10)).Height))
            Width = Width + bmbuf2((intMillisecond - (Int(intMillisecond / 10) * 10))).Width
        Else
            Width = Width + bmbuf2(0).Width
            Width = Width + bmbuf2(0).Width
        End If

        graphicBuf.Dispose()
        Return bitmapBuf

    End Function
    ''' <summary>
    ''' Splits elapsed time the same way as the stopwatch drawing. The split snapshot is stored
    ''' before the flgPostLog test, so a split freezes the display even with logging off. Each
    ''' logged line is comma-separated: event name, wall-clock time as yyyy/MM/dd HH:mm:ss, elapsed
    ''' hh:mm:ss.cc, then raw elapsed milliseconds.
    ''' </summary>
    Private Sub postLog(ByVal msg As String)

        Dim intMillisecond As Integer
        Dim intSecond As Integer
        Dim intMinute As Integer
        Dim intHour As Integer

        intMillisecond = CInt(Me.stopWatch.ElapsedMilliseconds / 10)
        intSecond = intMillisecond \ 100
        intMinute = intSecond \ 60
        intHour = intMinute \ 60
        intMillisecond = intMillisecond - (intSecond * 100)
        intSecond = intSecond - (intMinute * 60)
        intMinute = intMinute - (intHour * 60)

        If (msg = "Split") Then
            intGlobalSTWHour = intHour
            intGlobalSTWMillisecond = intMillisecond
            intGlobalSTWSecond = intSecond
            intGlobalSTWMinute = intMinute
        End If

        If Me.flgPostLog = False Then Exit Sub

        ' The relative name puts STWLog.txt in the current directory. The file is opened for
        ' appending and closed after one line, which writes the line to disk on every event.
        Dim writer As New _
           System.IO.StreamWriter("STWLog.txt", True)

        writer.WriteLine(msg & "," & System.DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss") & "," & intHour.ToString("00") & ":" & intMinute.ToString("00") & ":" & intSecond.ToString("00") & "." & intMillisecond.ToString("00") & "," & Me.stopWatch.ElapsedMilliseconds.ToString())
        writer.Close()

    End Sub

    Private Sub STWMenuTimeDisp12h_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles STWMenuTimeDisp12h.Click
        setWatchMode(Settings.TSWMode.Watch12hMode)
        intModeOld = Settings.TSWMode.Watch12hMode
    End Sub

    Private Sub STWMenuTimeDisp24h_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles STWMenuTimeDisp24h.Click
        setWatchMode(Settings.TSWMode.Watch24hMode)
        intModeOld = Settings.TSWMode.Watch24hMode

    End Sub

    ''' <summary>
    ''' Enters alarm input with the cursor on the first digit. The digits start from the current
    ''' alarm, flgAlarm stays as it is until Enter, Escape or a fourth digit, and tmrClock does the
    ''' redrawing.
    ''' </summary>
    Private Sub STWMenuAlarm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles STWMenuAlarm.Click
        setWatchMode(Settings.TSWMode.InputAlarmMode)
        intInputDigit = 0

    End Sub

    ''' <summary>
    ''' Redraws in the clock and alarm-input modes only. The stopwatch has its own timer, and adjust
    ''' mode is drawn by the click handler.
    ''' </summary>
    Private Sub tmrClock_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrClock.Tick
        If intMode = Settings.TSWMode.Watch12hMode Or intMode = Settings.TSWMode.Watch24hMode Or intMode = Settings.TSWMode.InputAlarmMode Then
            Me.ImageDrawMain()
        End If
    End Sub

    ''' <summary>
    ''' Each language item passes the exact name that setLanguage matches, and that name is what
    ''' gets saved on close.
    ''' </summary>
    Private Sub STWMenuChinese_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles STWMenuChinese.Click
        Me.setLanguage("Chinese(Traditional)")

    End Sub

    Private Sub STWMenuEnglish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles STWMenuEnglish.Click
        Me.setLanguage("English")

    End Sub

    Private Sub STWMenuIndonesian_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles STWMenuIndonesian.Click
        Me.setLanguage("Indonesian")

    End Sub

    Private Sub STWMenuJapanese_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles STWMenuJapanese.Click
        Me.setLanguage("Japanese")

    End Sub

    Private Sub STWMenuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles STWMenuAbout.Click
        frmAbout.ShowDialog()

    End Sub
    ''' <summary>
    ''' Fires when the alarm is armed and the 24-hour hour and minute equal the alarm digits; for
    ''' example, {0,7,3,0} matches 7 and 30. The sound plays on a new thread so the draw that called
    ''' this is not held up by three chimes. The alarm then disarms and its menu check clears, so it
    ''' rings once for each time it is armed.
    ''' </summary>
    Private Sub JustTimeEvent(ByVal intHour As Integer, ByVal intMinute As Integer)
        If Me.flgAlarm = True AndAlso Me.intAlarmDigit(0) * 10 + Me.intAlarmDigit(1) = intHour AndAlso Me.intAlarmDigit(2) * 10 + Me.intAlarmDigit(3) = intMinute Then
            '設定時刻になりアラーム動作中の処理
            Dim objThread As New System.Threading.Thread(AddressOf PlayAlarm)
            objThread.Start()

            Me.flgAlarm = False
            Me.STWMenuAlarm.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' Plays the chime three times in a row; WaitToComplete makes each play finish before the next
    ''' one starts on this worker thread.
    ''' </summary>
    Private Sub PlayAlarm()
        My.Computer.Audio.Play( _
            My.Resources.zihou, _
            Microsoft.VisualBasic.AudioPlayMode.WaitToComplete)
        My.Computer.Audio.Play( _
            My.Resources.zihou, _
            Microsoft.VisualBasic.AudioPlayMode.WaitToComplete)
        My.Computer.Audio.Play( _
            My.Resources.zihou, _
            Microsoft.VisualBasic.AudioPlayMode.WaitToComplete)

    End Sub
    ''' <summary>
    ''' Only stores the mode and updates the menu checks; it does not redraw, so callers draw or
    ''' leave it to a timer. Each mode sets the alarm check to flgAlarm, and only the two clock
    ''' modes check a time-display item.
    ''' </summary>
    Private Sub setWatchMode(ByVal intInMode As Settings.TSWMode)

        intMode = intInMode

        Select Case intMode
            Case Settings.TSWMode.Watch12hMode
                STWMenuTimeDisp12h.Checked = True
                STWMenuTimeDisp24h.Checked = False
                STWMenuAlarm.Checked = flgAlarm
            Case Settings.TSWMode.Watch24hMode
                STWMenuTimeDisp12h.Checked = False
                STWMenuTimeDisp24h.Checked = True
                STWMenuAlarm.Checked = flgAlarm
            Case Settings.TSWMode.StopWatchMode
                STWMenuTimeDisp12h.Checked = False
                STWMenuTimeDisp24h.Checked = False
                STWMenuAlarm.Checked = flgAlarm
            Case Settings.TSWMode.InputAlarmMode
                STWMenuTimeDisp12h.Checked = False
                STWMenuTimeDisp24h.Checked = False
                STWMenuAlarm.Checked = flgAlarm
            Case Settings.TSWMode.AdjustTimeMode
                STWMenuTimeDisp12h.Checked = False
                STWMenuTimeDisp24h.Checked = False
                STWMenuAlarm.Checked = flgAlarm
        End Select

    End Sub

    ''' <summary>
    ''' True while a split is held. The stopwatch timer then skips redraws, and stopwatch drawing
    ''' uses the captured split fields.
    ''' </summary>
    Private flgTimerSplit As Boolean = False
    ''' <summary>
    ''' Last time bitmap drawn at (55,40). It is disposed before each replacement and drawn again
    ''' unchanged while a split is held in a clock mode.
    ''' </summary>
    Private bmpTimerSplit As Bitmap
    ''' <summary>
    ''' Measures elapsed time for the stopwatch and keeps running while other modes are shown.
    ''' </summary>
    Private stopWatch As New Stopwatch

End Class
