' Shows a borderless About window whose whole surface, transparency included, comes from a bitmap
' pushed to a layered window. On load and on every mouse event, ImageDrawMain draws the base
' picture plus the OK button and hands the result to SetFormBitmap. The mouse handlers share
' flgMove, the grab point intPointX/intPointY and the last pointer position pntMouse. A press
' starts a drag, moves shift the form, and a release keeps the form near the working area and
' closes it if the pointer is over OK.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Text
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Public Class frmAbout

    Inherits System.Windows.Forms.Form
    Private Const WS_EX_LAYERED As Integer = 524288
    Private Const WS_BORDER As Integer = 8388608
    Private Const WS_THICKFRAME As Integer = 262144
    Private Const AC_SRC_OVER As Byte = &H0
    Private Const AC_SRC_ALPHA As Byte = &H1
    Private Const ULW_COLORKEY As Integer = &H1
    Private Const ULW_ALPHA As Integer = &H2
    Private Const ULW_OPAQUE As Integer = &H4

    ''' <summary>
    ''' WS_EX_LAYERED lets UpdateLayeredWindow in SetFormBitmap supply the window's image, and the
    ''' border and frame are removed so only the bitmap shows.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim param As CreateParams = MyBase.CreateParams

            param.ExStyle = param.ExStyle Or WS_EX_LAYERED  'レイヤー型ウインドウ
            param.Style = param.Style And Not WS_BORDER     '枠線を表示しない
            param.Style = param.Style And Not WS_THICKFRAME '枠を表示しない

            Return param

        End Get
    End Property
    ''' <summary>
    ''' Shows SrcBmp as the window's contents at its current location, sized to the bitmap, using
    ''' the bitmap's own Graphics HDC as the source DC. Handles are freed first, then a failed
    ''' update throws ApplicationException carrying the Win32 error code.
    ''' </summary>
    Public Sub SetFormBitmap(ByVal SrcBmp As Bitmap)

        Dim srhDC As Graphics
        Dim hDC As Graphics
        Dim memDC As IntPtr
        Dim srcHDC As IntPtr
        Dim memBmp As IntPtr
        Dim Rslt As IntPtr
        Dim retApi As Boolean


        '対象のグラフィックスと同じ画面イメージのグラフィックスを生成
        hDC = Graphics.FromHwnd(System.IntPtr.Zero)
        'フォームの背景にしたいビットマップと同じDCを取得
        srhDC = Graphics.FromImage(SrcBmp)
        'その DCを取得
        srcHDC = hDC.GetHdc
        'メモリDC を作成
        memDC = srhDC.GetHdc
        'GDI の Bitmap を作成 (戻りはハンドル) 
        memBmp = SrcBmp.GetHbitmap(Color.FromArgb(0))

        'Bitmap を DCに選択            
        Rslt = SelectObject(memDC, memBmp)

        Dim BLND As BLENDFUNCTION

        BLND.BlendOp = AC_SRC_OVER
        BLND.BlendFlags = 0
        ' 255 adds no constant fading, and with AC_SRC_ALPHA and ULW_ALPHA the bitmap's alpha
        ' channel alone sets each pixel's transparency.
        BLND.SourceConstantAlpha = 255
        BLND.AlphaFormat = AC_SRC_ALPHA

        'ウインドウを更新
        retApi = UpdateLayeredWindow( _
                    Me.Handle, srcHDC, Me.Location, New System.Drawing.Size(SrcBmp.Width, SrcBmp.Height), _
                    memDC, New System.Drawing.Point(0, 0), 0, _
                    BLND, ULW_ALPHA)

        'デバイスコンテキスト開放 DC の選択解除
        SelectObject(memDC, Rslt)
        'オブジェクトの削除
        DeleteObject(memBmp)
        '確保したディスプレイのデバイスコンテキストの解放
        srhDC.ReleaseHdc(memDC)
        hDC.ReleaseHdc(srcHDC)
        srhDC.Dispose()
        hDC.Dispose()

        'API実行結果
        If Not retApi Then
            Dim LastError As Integer = Marshal.GetLastWin32Error
            Throw New ApplicationException(LastError.ToString)
        End If

    End Sub

    ''' <summary>
    ''' Pack 1 keeps the four bytes in the layout the Win32 BLENDFUNCTION expects.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure BLENDFUNCTION
        Public BlendOp As Byte
        Public BlendFlags As Byte
        Public SourceConstantAlpha As Byte
        Public AlphaFormat As Byte
    End Structure

    <DllImport("user32.dll", ExactSpelling:=True, SetLastError:=True)> _
    Public Shared Function UpdateLayeredWindow(ByVal hwnd As IntPtr, _
                                               ByVal hdcDst As IntPtr, _
                                               <[In]()> ByRef pptDst As Point, _
                                               <[In]()> ByRef psize As Size, _
                                               ByVal hdcSrc As IntPtr, _
                                               <[In]()> ByRef pptSrc As Point, _
                                               ByRef crKey As Integer, _
                                               <[In]()> ByRef pblend As BLENDFUNCTION, _
                                               ByVal dwFlags As Integer) As Boolean
    End Function
    <DllImport("gdi32.dll", ExactSpelling:=True, SetLastError:=True)> _
    Public Shared Function SelectObject(ByVal hDC As IntPtr, ByVal hObject As IntPtr) As IntPtr
    End Function
    <DllImport("gdi32.dll")> _
    Private Shared Function DeleteObject(ByVal hObject As IntPtr) As Boolean
    End Function


    Private flgMove As Boolean

    Private intPointX As Integer
    Private intPointY As Integer
    Private pntMouse As Point
    ''' <summary>
    ''' Read once when the form object is built, and MouseUp clamps against these working-area
    ''' sizes.
    ''' </summary>
    Private intDisplayHeight = Screen.GetWorkingArea(Me).Height
    Private intDisplayWidth = Screen.GetWorkingArea(Me).Width


    'フォームの初期処理
    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'フラグをFalseに初期化
        flgMove = False

        '画像の各オブジェクトの描画
        ImageDrawMain()

    End Sub


    'キャラクター描画メイン
    Private Sub ImageDrawMain()

        Dim BGImage As Bitmap

        BGImage = My.Resources.About_base.Clone()

        Dim g As Graphics = Graphics.FromImage(BGImage)


        'OKボタンの描画
        If (160 <= pntMouse.Y) And (pntMouse.Y <= 187) And flgMove = True Then
            If (130 <= pntMouse.X) And (pntMouse.X < 199) Then
                g.DrawImage(My.Resources.ok_push, 130, 160)
            Else
                g.DrawImage(My.Resources.ok, 130, 160)
            End If
        Else
            g.DrawImage(My.Resources.ok, 130, 160)
        End If

        ' A failed update is ignored, leaving the image the window last showed.
        Try
            SetFormBitmap(BGImage)
        Catch ex As Exception
        End Try

        'メモリの開放
        BGImage.Dispose()
        g.Dispose()

    End Sub


    'マウスボタンを押されたとき
    Private Sub About_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown

        'マウスで押されているかどうかをチェック
        If flgMove = False Then

            'マウスポインの位置を記録する
            intPointX = e.X
            intPointY = e.Y

        End If

        'フラグをTrueに切り替える
        flgMove = True

        'キャラクター描画
        ImageDrawMain()

    End Sub

    'マウスボタンを移動したとき
    Private Sub About_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove


        'フォームが移動中かをチェック
        If flgMove = True Then

            'フォームを移動する
            Me.Top = Me.Top + e.Y - intPointY
            Me.Left = Me.Left + e.X - intPointX

        End If

        ' ImageDrawMain and MouseUp test the OK rectangle against this stored position, not their
        ' own event data.
        pntMouse.X = e.X
        pntMouse.Y = e.Y

        'OKボタン
        If ((160 <= pntMouse.Y) And (pntMouse.Y <= 187)) Then
            If ((130 <= pntMouse.X) And (pntMouse.X < 199)) Then
                If Me.Cursor <> Cursors.Hand Then Me.Cursor = Cursors.Hand
            Else
                If Me.Cursor <> Cursors.Default Then Me.Cursor = Cursors.Default
            End If
        Else
            If Me.Cursor <> Cursors.Default Then Me.Cursor = Cursors.Default
        End If


        'キャラクター描画
        ImageDrawMain()

    End Sub

    'マウスボタンを離されたとき
    Public Sub About_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp

        'フォームがマウスで移動中かをチェック
        If flgMove = True Then

            '画面の外にはみ出すか
            If (Me.Top > intDisplayHeight - Me.Height + 30) Then
                Me.Top = intDisplayHeight - Me.Height + 30
            End If

            If (Me.Left > intDisplayWidth - Me.Width + 30) Then
                Me.Left = intDisplayWidth - Me.Width + 30
            End If

            If Me.Top < 0 Then
                Me.Top = 0
            End If

            If Me.Left < 0 Then
                Me.Left = 0
            End If

        End If

        'OKボタンが押されたか(x=130～198、y=160～187)
        If ((160 <= pntMouse.Y) And (pntMouse.Y <= 187)) AndAlso ((130 <= pntMouse.X) And (pntMouse.X < 199)) Then
            Me.Close()
        End If

        '移動用フラグをFalse
        flgMove = False

        '押された座標を初期化
        intPointY = Nothing
        intPointX = Nothing


    End Sub
End Class
