''' <summary>
''' Holds every user-visible string of the program as public fields, one Language instance per
''' display language. The four get functions each build and return a fresh instance with all
''' eighteen fields filled in one language, leaving the instance they are called on unchanged, so
''' callers must keep the returned object. SettingWrite writes the current instance to an XML file
''' through XmlSerializer, which stores each public string field as an element. SettingRead builds a
''' Language back from such a file and falls back to an instance whose fields are all Nothing when
''' the file cannot be opened or parsed.
''' </summary>
Public Class Language
    ''' <summary>
    ''' Tooltip texts for the buttons; several span more than one line, joined with vbCrLf so the
    ''' tooltip shows line breaks.
    ''' </summary>
    Public strStopToolTip As String
    Public strStartToolTip As String
    Public strResetToolTip As String
    Public strMinimumToolTip As String
    Public strCloseToolTip As String
    Public strAdjustToolTip As String

    ''' <summary>
    ''' Labels for the menu entries, plus the tooltips shown for the alarm and log entries.
    ''' </summary>
    Public strSTWMenuTimeDisp As String
    Public strSTWMenuTimeDisp12h As String
    Public strSTWMenuTimeDisp24h As String
    Public strSTWMenuTopmost As String
    Public strSTWMenuKotei As String
    Public strSTWMenuAlarm As String
    Public strSTWMenuAlarmToolTip As String
    Public strSTWMenuLog As String
    Public strSTWMenuLogToolTip As String
    ''' <summary>
    ''' Messages shown when logging is switched on or off.
    ''' </summary>
    Public strLogMessageON As String
    Public strLogMessageOFF As String

    ''' <summary>
    ''' Label of the entry that ends the program.
    ''' </summary>
    Public strSTWMenuEnd As String

    ''' <summary>
    ''' Builds a new instance rather than filling Me, so a call such as New Language().getJapanese()
    ''' yields the strings while the creating instance stays empty. The other three get functions
    ''' follow the same pattern and set the same eighteen fields.
    ''' </summary>
    Public Function getJapanese() As Language
        Dim lang As New Language

        lang.strMinimumToolTip = "最小化"
        lang.strCloseToolTip = "閉じる"
        lang.strSTWMenuTimeDisp = "時間表示"
        lang.strSTWMenuTimeDisp12h = "12時間表示"
        lang.strSTWMenuTimeDisp24h = "24時間表示"
        lang.strSTWMenuTopmost = "常に最前面"
        lang.strSTWMenuKotei = "位置を固定"
        lang.strSTWMenuAlarm = "アラーム"
        lang.strSTWMenuLog = "ログ出力"
        lang.strSTWMenuEnd = "終了"
        ' The + operator joins the pieces because both operands are String, and vbCrLf places the
        ' second sentence on its own line.
        lang.strSTWMenuAlarmToolTip = "アラームの時間設定を行います。" + vbCrLf + "テンキーで時間を入力し、エンターキーで決定してください。"
        lang.strLogMessageON = "ログ出力がONになりました"
        lang.strLogMessageOFF = "ログ出力がOFFになりました"
        lang.strSTWMenuLogToolTip = "ストップウォッチの操作ログを書き出します。"

        ' The start tooltip explains that pressing the button again while measuring enters split
        ' mode, where the display holds while timing continues, and that a further press returns
        ' to the running display.
        lang.strStartToolTip = "ストップウォッチ計測を開始します。" + vbCrLf + _
            "計測中に再度同ボタンを押すと、スプリットモードになります。" + vbCrLf + _
            "スプリットモード中は、表示は止まったままですが計測し続けています。" + vbCrLf + _
            "再度同ボタンを押すと、本来の時間表示に戻り計測し続けます。"
        lang.strStopToolTip = "ストップウォッチ計測を停止します。START ボタンを押すと、" + vbCrLf + _
            "停止した時間から計測を再開します。" + vbCrLf + _
            "スプリットモード中に押した場合、スプリットモードは解除され、" + vbCrLf + _
            "押した時点での時間を表示します。"
        lang.strResetToolTip = "全ての計測を中断し、表示をクリアします。" + vbCrLf + _
            "クリアの状態でボタンを押すと、時計モードに移行します。"
        lang.strAdjustToolTip = "NTP サーバーに接続し、正確な時間へと修正します。" + vbCrLf + _
            "NTP サーバーの変更方法は、HELP ファイルをご覧になってください。"

        Return lang
    End Function

    ''' <summary>
    ''' English strings; every field set in getJapanese is set here too, so switching language
    ''' leaves no field at Nothing.
    ''' </summary>
    Public Function getEnglish() As Language
        Dim lang As New Language

        lang.strMinimumToolTip = "Minimize"
        lang.strCloseToolTip = "Close"
        lang.strSTWMenuTimeDisp = "Time indicator"
        lang.strSTWMenuTimeDisp12h = "View 12 hours format"
        lang.strSTWMenuTimeDisp24h = "View 24 hours format"
        lang.strSTWMenuTopmost = "Always on top"
        lang.strSTWMenuKotei = "Fixed position"
        lang.strSTWMenuAlarm = "Alarm"
        lang.strSTWMenuLog = "Log output"
        lang.strSTWMenuEnd = "Exit"
        lang.strSTWMenuAlarmToolTip = "Set the alarm time." + vbCrLf + _
        "Please input time with the numeric key, and decide with the entering key."
        lang.strLogMessageON = "Enabled Stopwatch logging"
        lang.strLogMessageOFF = "Disabled Stopwatch logging"
        lang.strSTWMenuLogToolTip = "It will output the log file of a stopwatch."

        lang.strStartToolTip = "Start Stopwatch." + vbCrLf + _
            "It will become split mode if this button is pushed again during measurement." + vbCrLf + _
            "When the split mode is on, the display stopped is, although it continues to measure." + vbCrLf + _
            "If this button is pushed again, the display will return to the usual time and continue to measure."

        lang.strStopToolTip = "Stopwatch measurement is stopped." + vbCrLf + _
            "and if START button push,Measurement is resumed from the stopped time." + vbCrLf + _
            "Split mode is canceled when it pushes into split mode." + vbCrLf + _
            "and displayed the time is pushed it."

        lang.strResetToolTip = "All measurement is interrupted and a display is cleared." + vbCrLf + _
            "It will change the Watch mode,when pushed again."
        lang.strAdjustToolTip = "It connects to the NTP server and corrects to exact time." + vbCrLf + _
            "How to change the NTP server is in the HELP file,plese check it."


        Return lang
    End Function

    ''' <summary>
    ''' Indonesian strings, filled field for field as in the other get functions.
    ''' </summary>
    Public Function getIndonesian() As Language
        Dim lang As New Language

        lang.strMinimumToolTip = "Kecilkan"
        lang.strCloseToolTip = "Tutup"
        lang.strSTWMenuTimeDisp = "Penunjuk waktu"
        lang.strSTWMenuTimeDisp12h = "Format 12 jam"
        lang.strSTWMenuTimeDisp24h = "Format 24 jam"
        lang.strSTWMenuTopmost = "Selalu diatas"
        lang.strSTWMenuKotei = "Posisi tetap"
        lang.strSTWMenuAlarm = "Alarm"
        lang.strSTWMenuLog = "Catat output"
        lang.strSTWMenuEnd = "Keluar"
        lang.strSTWMenuAlarmToolTip = "Set waktu alarm" + vbCrLf + _
        "Silahkan masukan waktu dengan tombol nomor, dan tentukan dengan tombol enter"
        lang.strLogMessageON = "Nyalakan catatan stopwatch"
        lang.strLogMessageOFF = "Matikan catatan stopwatch"
        lang.strSTWMenuLogToolTip = "Hasil stopwatch akan dicatat"


        lang.strStartToolTip = "Jalankan stopwatch, akan menjadi mode terpisah bila tombol ini ditekan." + vbCrLf + _
            "Ketika berada dalam mode terpisah, tampilan akan berhenti berjalan. " + vbCrLf + _
            "Bila tombol ditekan lagi, tampilan akan kembali berjalan."

        lang.strStopToolTip = "Pengukuran stopwatch dihentikan. " + vbCrLf + _
            "Bila START ditekan, pengukuran akan dilanjutkan dari waktu yang dihentikan. " + vbCrLf + _
            "Mode terpisah akan berhenti."
        lang.strResetToolTip = "Semua pengukuran akan berhenti dan tampilan akan dibersihkan." + vbCrLf + _
            "Akan mengembalikan ke mode jam ketika ditekan."
        lang.strAdjustToolTip = "Menghubungkan dengan server NTP dan menyocokan jam. " + vbCrLf + _
            "Cara mengubah server NTP ada di file bantuan."

        Return lang
    End Function

    ''' <summary>
    ''' Traditional Chinese strings, again covering all eighteen fields.
    ''' </summary>
    Public Function getChinese() As Language
        Dim lang As New Language

        lang.strMinimumToolTip = "最小化"
        lang.strCloseToolTip = "關閉"
        lang.strSTWMenuTimeDisp = "顯示時間"
        lang.strSTWMenuTimeDisp12h = "12小時格式"
        lang.strSTWMenuTimeDisp24h = "24小時格式"
        lang.strSTWMenuTopmost = "最上層顯示"
        lang.strSTWMenuKotei = "固定位置"
        lang.strSTWMenuAlarm = "鬧鈴"
        lang.strSTWMenuLog = "履歷輸出"
        lang.strSTWMenuEnd = "結束"
        lang.strSTWMenuAlarmToolTip = "設定鬧鈴時間." + vbCrLf + _
        "請以數字鈕輸入時間後,按Enter鈕決定."
        lang.strLogMessageON = "開始進行履歷紀錄"
        lang.strLogMessageOFF = "停止進行履歷紀錄"
        lang.strSTWMenuLogToolTip = "輸出碼表操作履歷"


        lang.strStartToolTip = "開始進行碼表的計時機能.若在計時中按下此鈕,則會進入追針計時模式(Split mode)." + vbCrLf + _
            "當進入追針繼時模式之後,雖然畫面上顯示時間為停止狀態,但碼表仍然會在背景持續進行計時作業." + vbCrLf + _
            "只要再按一次此鈕就可以返回目前正在計時中的畫面."

        lang.strStopToolTip = "停止碼表計時動作.若按下START鈕.則碼表會從剛才停止的時間點再度開始動作." + vbCrLf + _
            "若是在追針計時模式(Split mode)下按下此鈕,則追針計時模式會解除,並顯示目前按鈕時的正確停止時間."

        lang.strResetToolTip = "停止所有的計時作業,並清除畫面上之所有數據." + vbCrLf + _
            "當資料清除完畢後,再按一次鈕就可以轉換為時鐘模式."
        lang.strAdjustToolTip = "連線到NTP伺服器,自動校正時間." + vbCrLf + _
            "至於變更NTP伺服器的方法請參照HELP說明檔的解說."

        Return lang
    End Function


    ''' <summary>
    ''' Writes the public fields of Me as XML to strFileName; FileMode.Create replaces an existing
    ''' file of that name, so its previous content is lost.
    ''' </summary>
    Public Sub SettingWrite(ByVal strFileName As String)
        ' XmlSerializer オブジェクトの作成
        Dim xmlSer As _
            New System.Xml.Serialization.XmlSerializer(GetType(Language))

        ' ファイルを開く
        Dim fs As New System.IO.FileStream(strFileName, System.IO.FileMode.Create)

        ' シリアル化し、XML ファイルに保存する
        ' シリアル化されたデータがファイルに保存される
        xmlSer.Serialize(fs, Me)

        ' ファイルを閉じる
        fs.Close()
    End Sub

    ''' <summary>
    ''' Returns the Language read from strFileName, or the empty instance built beforehand when
    ''' opening or deserialising fails, so the caller gets an object whose fields may be Nothing
    ''' rather than an exception.
    ''' </summary>
    Public Function SettingRead(ByVal strFileName As String) As Language
        ' XmlSerializerオブジェクトの作成
        Dim xmlSer As _
            New System.Xml.Serialization.XmlSerializer(GetType(Language))

        ' 読み込む Language オブジェクトの作成
        Dim st As Language = New Language()

        ' The outer Try covers opening the file: a missing file or denied access lands in the bare
        ' Catch, and st keeps its empty fields.
        Try
            ' 読み込むファイルを開く
            Dim fs As New System.IO.FileStream( _
                strFileName, System.IO.FileMode.Open)
            ' The inner Try covers only deserialisation, so malformed XML leaves st as it was and
            ' execution still reaches fs.Close below.
            Try
                ' XMLファイルから読み込み、逆シリアル化する
                st = DirectCast(xmlSer.Deserialize(fs), Language)
            Catch ex As Exception

            End Try
            ' ファイルを閉じる
            fs.Close()
        Catch

        End Try
        ' A file that lacks some elements yields an instance where those fields stay Nothing,
        ' because XmlSerializer sets only the members it finds.
        Return st
    End Function

End Class
