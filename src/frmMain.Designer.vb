<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.tmrStopwatch = New System.Windows.Forms.Timer(Me.components)
        Me.CMenuSTW = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.STWMenuAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.STWMenuAlarm = New System.Windows.Forms.ToolStripMenuItem
        Me.STWMenuTimeDisp = New System.Windows.Forms.ToolStripMenuItem
        Me.STWMenuTimeDisp12h = New System.Windows.Forms.ToolStripMenuItem
        Me.STWMenuTimeDisp24h = New System.Windows.Forms.ToolStripMenuItem
        Me.STWMenuTopmost = New System.Windows.Forms.ToolStripMenuItem
        Me.STWMenuKotei = New System.Windows.Forms.ToolStripMenuItem
        Me.STWMenuLog = New System.Windows.Forms.ToolStripMenuItem
        Me.STWMenuLanguage = New System.Windows.Forms.ToolStripMenuItem
        Me.STWMenuChinese = New System.Windows.Forms.ToolStripMenuItem
        Me.STWMenuEnglish = New System.Windows.Forms.ToolStripMenuItem
        Me.STWMenuIndonesian = New System.Windows.Forms.ToolStripMenuItem
        Me.STWMenuJapanese = New System.Windows.Forms.ToolStripMenuItem
        Me.STWMenuEnd = New System.Windows.Forms.ToolStripMenuItem
        Me.tip = New System.Windows.Forms.ToolTip(Me.components)
        Me.NotifyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.tmrClock = New System.Windows.Forms.Timer(Me.components)
        Me.CMenuSTW.SuspendLayout()
        Me.SuspendLayout()
        '
        'tmrStopwatch
        '
        Me.tmrStopwatch.Interval = 25
        '
        'CMenuSTW
        '
        Me.CMenuSTW.AllowMerge = False
        Me.CMenuSTW.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.CMenuSTW.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.STWMenuAbout, Me.ToolStripSeparator1, Me.STWMenuAlarm, Me.STWMenuTimeDisp, Me.STWMenuTopmost, Me.STWMenuKotei, Me.STWMenuLog, Me.STWMenuLanguage, Me.STWMenuEnd})
        Me.CMenuSTW.Name = "CMenuSTW"
        Me.CMenuSTW.ShowItemToolTips = False
        Me.CMenuSTW.Size = New System.Drawing.Size(165, 186)
        Me.CMenuSTW.Text = "Menu"
        '
        'STWMenuAbout
        '
        Me.STWMenuAbout.Name = "STWMenuAbout"
        Me.STWMenuAbout.Size = New System.Drawing.Size(164, 22)
        Me.STWMenuAbout.Text = "About"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(161, 6)
        '
        'STWMenuAlarm
        '
        Me.STWMenuAlarm.Name = "STWMenuAlarm"
        Me.STWMenuAlarm.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.STWMenuAlarm.Size = New System.Drawing.Size(164, 22)
        Me.STWMenuAlarm.Text = "アラーム"
        '
        'STWMenuTimeDisp
        '
        Me.STWMenuTimeDisp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.STWMenuTimeDisp12h, Me.STWMenuTimeDisp24h})
        Me.STWMenuTimeDisp.Name = "STWMenuTimeDisp"
        Me.STWMenuTimeDisp.Size = New System.Drawing.Size(164, 22)
        Me.STWMenuTimeDisp.Text = "時間表示"
        '
        'STWMenuTimeDisp12h
        '
        Me.STWMenuTimeDisp12h.Name = "STWMenuTimeDisp12h"
        Me.STWMenuTimeDisp12h.Size = New System.Drawing.Size(130, 22)
        Me.STWMenuTimeDisp12h.Text = "12時間表示"
        '
        'STWMenuTimeDisp24h
        '
        Me.STWMenuTimeDisp24h.Name = "STWMenuTimeDisp24h"
        Me.STWMenuTimeDisp24h.Size = New System.Drawing.Size(130, 22)
        Me.STWMenuTimeDisp24h.Text = "24時間表示"
        '
        'STWMenuTopmost
        '
        Me.STWMenuTopmost.Name = "STWMenuTopmost"
        Me.STWMenuTopmost.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.STWMenuTopmost.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.STWMenuTopmost.Size = New System.Drawing.Size(164, 22)
        Me.STWMenuTopmost.Text = "常に最前面"
        '
        'STWMenuKotei
        '
        Me.STWMenuKotei.Name = "STWMenuKotei"
        Me.STWMenuKotei.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.STWMenuKotei.Size = New System.Drawing.Size(164, 22)
        Me.STWMenuKotei.Text = "位置を固定"
        '
        'STWMenuLog
        '
        Me.STWMenuLog.Name = "STWMenuLog"
        Me.STWMenuLog.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.STWMenuLog.Size = New System.Drawing.Size(164, 22)
        Me.STWMenuLog.Text = "ログ出力"
        '
        'STWMenuLanguage
        '
        Me.STWMenuLanguage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.STWMenuChinese, Me.STWMenuEnglish, Me.STWMenuIndonesian, Me.STWMenuJapanese})
        Me.STWMenuLanguage.Name = "STWMenuLanguage"
        Me.STWMenuLanguage.Size = New System.Drawing.Size(164, 22)
        Me.STWMenuLanguage.Text = "Language"
        '
        'STWMenuChinese
        '
        Me.STWMenuChinese.Name = "STWMenuChinese"
        Me.STWMenuChinese.Size = New System.Drawing.Size(173, 22)
        Me.STWMenuChinese.Text = "Chinese(Traditional)"
        '
        'STWMenuEnglish
        '
        Me.STWMenuEnglish.Name = "STWMenuEnglish"
        Me.STWMenuEnglish.Size = New System.Drawing.Size(173, 22)
        Me.STWMenuEnglish.Text = "English"
        '
        'STWMenuIndonesian
        '
        Me.STWMenuIndonesian.Name = "STWMenuIndonesian"
        Me.STWMenuIndonesian.Size = New System.Drawing.Size(173, 22)
        Me.STWMenuIndonesian.Text = "Indonesian"
        '
        'STWMenuJapanese
        '
        Me.STWMenuJapanese.Name = "STWMenuJapanese"
        Me.STWMenuJapanese.Size = New System.Drawing.Size(173, 22)
        Me.STWMenuJapanese.Text = "Japanese"
        '
        'STWMenuEnd
        '
        Me.STWMenuEnd.Name = "STWMenuEnd"
        Me.STWMenuEnd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.STWMenuEnd.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.STWMenuEnd.Size = New System.Drawing.Size(164, 22)
        Me.STWMenuEnd.Text = "終了"
        '
        'tip
        '
        Me.tip.AutoPopDelay = 10000
        Me.tip.InitialDelay = 100
        Me.tip.IsBalloon = True
        Me.tip.ReshowDelay = 10
        '
        'NotifyIcon
        '
        Me.NotifyIcon.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.NotifyIcon.BalloonTipText = "TinyStopWatch"
        Me.NotifyIcon.ContextMenuStrip = Me.CMenuSTW
        Me.NotifyIcon.Icon = CType(resources.GetObject("NotifyIcon.Icon"), System.Drawing.Icon)
        Me.NotifyIcon.Text = "TinyStopWatch"
        Me.NotifyIcon.Visible = True
        '
        'tmrClock
        '
        Me.tmrClock.Interval = 200
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(250, 125)
        Me.ContextMenuStrip = Me.CMenuSTW
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TinyStopWatch"
        Me.CMenuSTW.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tmrStopwatch As System.Windows.Forms.Timer
    Friend WithEvents CMenuSTW As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents STWMenuEnd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents STWMenuTopmost As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tip As System.Windows.Forms.ToolTip
    Friend WithEvents STWMenuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents STWMenuKotei As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NotifyIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents STWMenuTimeDisp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents STWMenuTimeDisp12h As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents STWMenuTimeDisp24h As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents STWMenuAlarm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents STWMenuLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrClock As System.Windows.Forms.Timer
    Friend WithEvents STWMenuLanguage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents STWMenuChinese As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents STWMenuEnglish As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents STWMenuIndonesian As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents STWMenuJapanese As System.Windows.Forms.ToolStripMenuItem
End Class
