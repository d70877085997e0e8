' Holds the program's shared state as module-level fields and runs a startup sequence around a
' line-based settings file, setup.ini, kept under the common application data folder. Main loads
' the file with SetupIni_L; if that sets Cxl, SetupIni_R writes a default file and SetupIni_L runs
' again. After the main menu, and the delivery-mode dialog when that mode is chosen, SetupIni_S
' writes the current values back, and DN, DN_G, DN_P and PathName go to standard output. The three
' file routines share one fixed line order, so a line added, removed or moved in one must be
' matched in the other two.
Option Explicit On
Module MdlMain

    Public SS As Boolean
    Public PLUS As Boolean
    Public DEMO As Boolean
    Public PT_K As Boolean
    Public PT_G As Boolean
    ''' <summary>
    ''' Page-indexed arrays are declared with ConstMaxP + 1 as their upper bound, so with 300 they
    ''' run from index 0 to 301, giving 302 slots.
    ''' </summary>
    Public Const ConstMaxP As Short = 300
    Public PageLayout(ConstMaxP + 1) As Short         'ページ枚数分のレイアウトNo.を保持
    Public NowLayout As Short           'ビューアに表示されているページのレイアウト
    ''' <summary>
    ''' Uses the file dialog Filter format: description and pattern pairs separated by "|", four
    ''' entries in all, the first matching both extensions at once.
    ''' </summary>
    Public Const FileFilter As String = "対応ﾌｧｲﾙ(*.wpf,*.wpb)|*.wpf;*.wpb|標準ﾌｧｲﾙ(*.wpf)|*.wpf|ﾊﾞｲﾅﾘﾌｧｲﾙ(*.wpb)|*.wpb|すべてのﾌｧｲﾙ(*.*)|*.*"
    ''' <summary>
    ''' The per-page arrays from here on take a first index of 0 to 2 and a page index of 0 to
    ''' ConstMaxP + 1; TextTmp and TextTmpF add a leading index of 0 to 8.
    ''' </summary>
    Public FilePath(2, ConstMaxP + 1) As String  'ファイルパス
    Public FileSize(2, ConstMaxP + 1) As String  'ファイルサイズ
    Public DrawPath(2, ConstMaxP + 1) As String  '描画パス
    Public DrawSize(2, ConstMaxP + 1) As String  '描画サイズ
    Public TextData(2, ConstMaxP + 1) As String  'テキスト
    Public TextTmp(8, 2, ConstMaxP + 1) As String
    Public TextTmpF(8, 2, ConstMaxP + 1) As Short
    Public PhotoTitle(2, ConstMaxP + 1) As String
    Public MamePath(2, ConstMaxP + 1) As String  'Ｆ・Ｋリスト描画パス
    Public MameSize(2, ConstMaxP + 1) As String  'Ｆ・Ｋリスト描画サイズ
    Public Mametmp(2) As Drawing.Bitmap    'F・K・KP用に必要
    Public TextLine(2, ConstMaxP + 1) As Short  'テキスト行
    Public PreviewBool As Boolean = True        'マメ-プレビュー
    Public MamePreview As Boolean = False       'マメのプレビュー
    Public PreviewBool2 As Boolean = False      'マメのプレビュー無効
    Public tmpImg(2) As Drawing.Bitmap   '一時画像保存場所plus
    Public MametmpImg(2) As Drawing.Bitmap    'F・K写真設定一時
    Public Imgcas As Short              '画像の角度保存
    Public Page As Short                '描画されてるページの位置
    Public MaxPage As Short             'ページの最大値
    Public ChangePage As Boolean        'ページ番号かえた
    Public ChangeText As Boolean
    Public Mamezu(2, ConstMaxP + 1) As Short               '写真Ｆ・Ｋの描画位置設定
    Public W_Locate As Drawing.Point
    Public W_SizeW As Short             'ウィンドウｻｲｽﾞW
    Public W_SizeH As Short             'ウィンドウｻｲｽﾞH
    Public W_Max As Boolean
    Public Btn_No As Short              'クリックされたツールバー
    Public Cxl As Boolean = False       'setup.iniの読み込みがフラグした時初期値でiniファイル書き直し
    Public FindCxl As Boolean = False
    Public FindFilepath() As String     'ファイルパス（ドライブ）の保持用
    Public FindPath As String           'フォルダ選択フォームからの戻りパス
    Public FindFileName As String       'フォルダ選択フォームからの戻り
    Public FindFileSize As String       'フォルダ選択フォームからの戻り
    Public PreviewPath As String
    Public Dragpath As String
    Public MameCxl As Boolean = False
    Public MameTurn(2, ConstMaxP + 1) As Short
    Public PhotoTurn(2, ConstMaxP + 1) As Short
    Public Ryomen As Boolean = False
    Public D_PagePrint As Boolean = True    '印刷カラー白黒
    Public PrtPage As Short             '印刷スタートページ
    Public PrtPage_bu As Short          '印刷スタートページバックアップ
    Public LastPrtPage As Short         '印刷エンドページ
    Public D_Blank As Boolean = False   'ブランクチェック
    Public startPrtPage As Short        '印刷がページ+1になる不具合対応
    Public PrinterN As String           '印刷プリンター名
    ''' <summary>
    ''' Holds 24 entries, matching the 0 To 23 loops that read and write it in SetupIni_L and
    ''' SetupIni_S.
    ''' </summary>
    Public D_SText(23) As String        '台帳印字テキスト
    Public PageColor As Boolean = True  'インデックス白黒
    Public D_DateH As Boolean
    Public D_DateP As Boolean           '日付
    Public IndexPrint As Short          '印刷インデックス
    Public PrintImgQ As Short           'image.drawimage補完
    Public SupA3 As Boolean
    Public CoverPrint As Boolean        '表紙印刷
    Public ChangeTag As String
    ''' <summary>
    ''' Holds 9 entries, filled by the 0 To 8 loops over setup.ini; being Short, each of those lines
    ''' must convert to a number or the load fails.
    ''' </summary>
    Public DenText(8) As Short
    Public D_Path As String             'イメージパス
    Public D_CoName As String           '会社名
    Public D_PhotoStyle As Short        '判定設定
    Public D_PhotoLine As Short
    Public D_TextStyle As String        '判定設定（テキスト）
    Public D_TextLine As String
    Public D_FileName As Boolean
    Public D_SaveType As Short
    Public D_SaveType2 As Short
    Public D_SaveOPT As Boolean
    Public D_Yohaku As String
    Public D_CountStart As Short
    Public D_PrintSize As String        '写真印刷サイズ
    Public D_CoverP As String           '表紙枚数
    Public D_Title As String
    Public D_KouNo As String
    Public D_Nendo As String
    Public D_Kou As String
    Public D_Dai As String
    Public D_Gou As String
    Public D_KouName As String
    Public D_KouKasyo As String
    Public D_KouAdd As String
    Public D_Kouki As String
    Public D_Chaku As String
    Public D_Shun As String
    Public D_Sekou As String
    Public D_Nengo As String
    Public D_CoverF As String
    Public D_CoverText As String        '表紙テキストフォント
    Public D_TitleF As String
    Public D_TitleK As Short            '表題改行数
    Public D_TextF As String
    Public D_Text1 As String
    Public D_Text2 As String
    Public D_PDF_CoverF As Short        '表紙フォントサイズ
    Public D_PDF_CoverText As Short
    Public D_PDF_TitleF As Short
    Public D_PDF_TitleK As Short        '表題改行数
    Public D_PDF_TextF As Short
    Public D_HojoLine As Short
    Public D_PrintSizeC As String        '写真印刷サイズ
    Public D_TojiSC As Short            '極薄化設定
    Public D_TojiSM As Short
    Public SetupTan As Boolean          '単写真設定読込時にデフォルトパス
    Public TreeFocus As String          'ツリービュー選択時のフォルダフォーカス
    Public PhotoNo() As Boolean        '使用済み写真管理（本版）
    Public MaxPhotoNo As Short
    Public SankoNo() As Boolean        '使用済み候補リストナンバー
    Public MaxSankoNo As Short
    Public ErrMess As String            'エラーメッセージ
    ''' <summary>
    ''' Folder for setup.ini; SetupIni_R creates it when missing, while SetupIni_L and SetupIni_S
    ''' assume it already exists.
    ''' </summary>
    Public EnvPath As String = String.Concat(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), _
                "\WorkPhotoMaker")
    Public ReName As Boolean
    Public SizeCheck As Boolean
    Public DrawBNo As Short = 1
    Public ViewZ As Short = 1
    Public DrawColor As Color = Color.FromArgb(255, Color.Black)
    Public DrawPenF As Short = 2
    Public DrawSm As Boolean = True
    Public DrawReset As Boolean         '描画設定保存
    Public DrawLocate As Drawing.Point  'DrawPanel座標移動用
    Public BmpTemp As Bitmap            '描画一時
    Public DN As String                 '編集モード
    Public DN_G As String               '電子納品要領
    Public DN_P As String               '写真管理基準
    Public CusCap As Short              '押印サブルーチンで利用（小物：モノサイズ変更時の補正）
    Public PathName As String           '現在読み込んでいるファイル
    Public PathNameB As String          'バックアップファイルパス
    Public OldPathName As String
    Public RegComp As String            'レジストリ
    Public Pnt3 As Point
    Public PT_Change(2, ConstMaxP + 1) As Boolean  '写真判定　変更時保存必要　判別
    Public PhotoDate(2, ConstMaxP + 1) As String  '撮影年月日
    Public PhotoCutSave(2, ConstMaxP + 1) As String  '写真切り取り後保存
    Public MameCutSave(2, ConstMaxP + 1) As String  '写真切り取り後保存　小物
    Public KanriTMP(4) As String ' tmp

    ''' <summary>
    ''' プログラムの開始。設定を読み、編集モードメニューを出し、選んだモードを写真編集へ渡す。
    ''' 写真編集はこのプログラムにないので、選択は標準出力に一行で渡す。
    ''' </summary>
    <STAThread()> _
    Sub Main()
        ' The first read may leave Cxl set when the file is missing, carries another version
        ' string, or has a line that won't convert.
        SetupIni_L()
        If Cxl = True Then      'setup.iniがない、版が違う、読めない時は初期値で書き直す
            ' Writes a complete default file in the layout SetupIni_L expects, then clears Cxl so
            ' that the reload below, and not the failed first read, decides what Cxl holds next.
            SetupIni_R()
            Cxl = False
            SetupIni_L()
        End If
        FrmMainMenu.ShowDialog()
        ' Cxl is shared, so this check sees whatever the menu form and the reload above left in
        ' it.
        If Cxl = True Then Exit Sub     'キャンセルで終了
        ' The comparison is exact, including the leading space and the full-width brackets, so DN
        ' must carry exactly this text for the dialog to open.
        If DN = " 【電子納品モード】" Then
            frmDenChange.ShowDialog()   '選んだ要領、基準の確認と変更
        End If
        ' Saved after both dialogs, so any setting they change is written; the folder exists here
        ' because the load succeeded or SetupIni_R created it.
        SetupIni_S()
        ' Values are joined with single spaces and no quoting, so the reader must rely on the
        ' order DN, DN_G, DN_P, PathName; since DN itself starts with a space, two spaces precede
        ' its bracketed text.
        Console.WriteLine(DN & " " & DN_G & " " & DN_P & " " & PathName)
    End Sub

    Sub SetupIni_R()
        Dim IniFile As Short
        '保存ディレクトリがない場合
        System.IO.Directory.CreateDirectory(EnvPath)
        IniFile = FreeFile()
        ' Output mode creates the file or truncates an existing one, so every line below replaces
        ' the old contents.
        FileOpen(IniFile, EnvPath & "\setup.ini", OpenMode.Output)
        ' Must equal the version string SetupIni_L checks, or every load would fail and force a
        ' rewrite.
        PrintLine(IniFile, "8.0.0")
        ' Centres a 1024-pixel-wide window; with a 1920 by 1080 screen this writes 960 − 512 = 448
        ' for X and 540 − 389 = 151 for Y.
        PrintLine(IniFile, System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - 1024 / 2) 'ウィンドウの位置と大きさ
        PrintLine(IniFile, System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - 778 / 2)
        PrintLine(IniFile, "1024")    'ウィンドウのサイズ
        PrintLine(IniFile, "746")
        ' Read back into the Boolean W_Max, where "0" converts to False.
        PrintLine(IniFile, "0")                                             'ウィンドウMax構造体で既に取得済み
        PrintLine(IniFile, "")                                    '写真保存先
        PrintLine(IniFile, "")                                   '会社名（固定）
        PrintLine(IniFile, "3")                       '保存形式
        PrintLine(IniFile, D_PagePrint)                       '白黒印刷
        PrintLine(IniFile, D_Blank)                       'ブランクをスキップして印字
        PrintLine(IniFile, "余白")                       '余白(mm)
        PrintLine(IniFile, "1")                       '開始番号
        PrintLine(IniFile, "A4")              '印刷サイズ
        PrintLine(IniFile, "A4")              '印刷サイズ
        PrintLine(IniFile, Ryomen)
        PrintLine(IniFile, "1")                       '写真レイアウト
        PrintLine(IniFile, "1")                       '写真レイアウト行
        PrintLine(IniFile, "1")                       'テキストレイアウト
        PrintLine(IniFile, "1")                       'テキストレイアウト行
        PrintLine(IniFile, "1")                       '表紙枚数
        PrintLine(IniFile, "1")                       '補助線色
        PrintLine(IniFile, "工事写真報告書")                       '表題
        PrintLine(IniFile, "工事番号")                       '工事番号
        PrintLine(IniFile, "年度")                       '年度
        PrintLine(IniFile, "工")                       '工
        PrintLine(IniFile, "第")                       '第
        PrintLine(IniFile, "号")                       '号
        PrintLine(IniFile, "工事名")                       '工事名
        PrintLine(IniFile, "工事箇所")                       '箇所
        PrintLine(IniFile, "工事住所")                       '箇所
        PrintLine(IniFile, "工期")                       '工期から
        PrintLine(IniFile, "着手")                       '着手から
        PrintLine(IniFile, "竣工")                       '竣工から
        PrintLine(IniFile, "工事施工者")
        PrintLine(IniFile, "平成")
        PrintLine(IniFile, "ＭＳ ゴシック")
        PrintLine(IniFile, "ＭＳ 明朝")
        PrintLine(IniFile, "ＭＳ ゴシック")
        PrintLine(IniFile, "1")
        PrintLine(IniFile, "ＭＳ 明朝")
        PrintLine(IniFile, "1")
        PrintLine(IniFile, "2")
        PrintLine(IniFile, "2")
        PrintLine(IniFile, "1")
        PrintLine(IniFile, "1")
        PrintLine(IniFile, "2")
        PrintLine(IniFile, "1")
        ' An empty line followed by the end sentinel makes SetupIni_L collect one empty line, so
        ' its trim of two characters leaves "" instead of failing on an empty block.
        PrintLine(IniFile, "") 'コメント１始
        PrintLine(IniFile, "コメント終了サイン")
        PrintLine(IniFile, "") 'コメント２始
        PrintLine(IniFile, "コメント終了サイン")

        ' Exactly 24 empty lines, one for each D_SText entry read by the 0 To 23 loop.
        PrintLine(IniFile, "")                      '候補リスト固有部分だけ改行
        PrintLine(IniFile, "")
        PrintLine(IniFile, "")
        PrintLine(IniFile, "")
        PrintLine(IniFile, "")
        PrintLine(IniFile, "")
        PrintLine(IniFile, "")
        PrintLine(IniFile, "")
        PrintLine(IniFile, "")
        PrintLine(IniFile, "")
        PrintLine(IniFile, "")
        PrintLine(IniFile, "")
        PrintLine(IniFile, "")
        PrintLine(IniFile, "")
        PrintLine(IniFile, "")
        PrintLine(IniFile, "")
        PrintLine(IniFile, "")
        PrintLine(IniFile, "")
        PrintLine(IniFile, "")
        PrintLine(IniFile, "")
        PrintLine(IniFile, "")
        PrintLine(IniFile, "")
        PrintLine(IniFile, "")
        PrintLine(IniFile, "")

        ' These two lines load into D_DateH and D_DateP, the next nine into DenText(0) to
        ' DenText(8), and the last three into D_SaveOPT, D_TojiSC and D_TojiSM.
        PrintLine(IniFile, True)                      '日付を印刷する
        PrintLine(IniFile, False)                      'タイトル写真
        PrintLine(IniFile, "13")                      '工事名
        PrintLine(IniFile, "1")                      '黒板
        PrintLine(IniFile, "2")
        PrintLine(IniFile, "3")                      '撮影責任者名（手形）
        PrintLine(IniFile, "4")                      '撮影責任者所属会社名
        PrintLine(IniFile, "5")                      '立会者所属会社名
        PrintLine(IniFile, "6")                      '立会者氏名（手形）
        PrintLine(IniFile, "11")                      'ＰＮＴ
        PrintLine(IniFile, "12")                      '日付
        ' "0" becomes False for the Boolean D_SaveOPT and 0 for the two Short fields read after
        ' it.
        PrintLine(IniFile, "0")                      '表紙作成
        PrintLine(IniFile, "0")                      'ＤＲＫドライブへすぐに保存する
        PrintLine(IniFile, "0")                      'スイッチ
        FileClose(IniFile)

    End Sub

    ''' <summary>
    ''' Reads setup.ini line by line in the fixed order SetupIni_R and SetupIni_S write, assigning
    ''' each line to its field; on any failure it sets Cxl instead of returning an error.
    ''' </summary>
    Sub SetupIni_L()
        Dim IniFile As Short
        Dim Text1 As String = ""
        Dim IniLine As String
        Dim DCount As Short
        Dim i As Short

        ' A missing folder or file, a line that won't convert to its field's type, or reading past
        ' the end of the file all land in the Catch below.
        Try '保存ディレクトリがない場合は下の部分でエラー
            IniFile = FreeFile()
            FileOpen(IniFile, EnvPath & "\setup.ini", OpenMode.Input)
            IniLine = LineInput(IniFile)
            ' On a version mismatch no field is read, so every field keeps its declared default;
            ' Cxl then makes Main rewrite the file.
            If IniLine <> "8.0.0" Then
                FileClose(IniFile)
                Cxl = True
            Else
                ' Each string line is converted implicitly to the field's type (Short, Integer,
                ' Boolean or String), so a non-numeric line for a number field throws.
                W_Locate.X = LineInput(IniFile)
                W_Locate.Y = LineInput(IniFile)
                W_SizeW = LineInput(IniFile)
                W_SizeH = LineInput(IniFile)
                W_Max = LineInput(IniFile)
                D_Path = LineInput(IniFile)
                D_CoName = LineInput(IniFile)
                D_SaveType = LineInput(IniFile)
                D_PagePrint = LineInput(IniFile)
                D_Blank = LineInput(IniFile)
                D_Yohaku = LineInput(IniFile)
                D_CountStart = LineInput(IniFile)
                D_PrintSize = LineInput(IniFile)
                D_PrintSizeC = LineInput(IniFile)
                Ryomen = LineInput(IniFile)
                D_PhotoStyle = LineInput(IniFile)
                D_PhotoLine = LineInput(IniFile)
                D_TextStyle = LineInput(IniFile)
                D_TextLine = LineInput(IniFile)
                D_CoverP = LineInput(IniFile)
                D_HojoLine = LineInput(IniFile)
                D_Title = LineInput(IniFile)
                D_KouNo = LineInput(IniFile)
                D_Nendo = LineInput(IniFile)
                D_Kou = LineInput(IniFile)
                D_Dai = LineInput(IniFile)
                D_Gou = LineInput(IniFile)
                D_KouName = LineInput(IniFile)
                D_KouKasyo = LineInput(IniFile)
                D_KouAdd = LineInput(IniFile)
                D_Kouki = LineInput(IniFile)
                D_Chaku = LineInput(IniFile)
                D_Shun = LineInput(IniFile)
                D_Sekou = LineInput(IniFile)
                D_Nengo = LineInput(IniFile)
                D_CoverF = LineInput(IniFile)
                D_CoverText = LineInput(IniFile)
                D_TitleF = LineInput(IniFile)
                D_TitleK = LineInput(IniFile)
                D_TextF = LineInput(IniFile)
                D_PDF_CoverF = LineInput(IniFile)
                D_PDF_CoverText = LineInput(IniFile)
                D_PDF_TitleF = LineInput(IniFile)
                D_PDF_TitleK = LineInput(IniFile)
                D_PDF_TextF = LineInput(IniFile)
                PrintImgQ = LineInput(IniFile)
                D_FileName = LineInput(IniFile)

                ' Collects lines until the sentinel, appending vbNewLine after each, so a
                ' multi-line comment saved by SetupIni_S comes back as one string with its line
                ' breaks.
                Do '１列ずつ読む
                    IniLine = LineInput(IniFile)
                    If IniLine = "コメント終了サイン" Then
                        Exit Do
                    Else
                        Text1 = Text1 + IniLine + vbNewLine    'vbnewlineはキャリッジ制御を役割
                    End If
                Loop Until IniLine = "コメント終了サイン"
                ' Drops the last vbNewLine: lines "A" and "B" give "A" & vbNewLine & "B" &
                ' vbNewLine, length 6, cut to 4. A block with no lines leaves length 0, and Left
                ' with −2 throws, which the Catch turns into Cxl = True.
                Text1 = Left(Text1, Len(Text1) - 2)       '改行分だけカット
                D_Text1 = Text1
                Text1 = ""
                Do '１列ずつ読む
                    IniLine = LineInput(IniFile)
                    If IniLine = "コメント終了サイン" Then
                        Exit Do
                    Else
                        Text1 = Text1 + IniLine + vbNewLine    'vbnewlineはキャリッジ制御を役割
                    End If
                Loop Until IniLine = "コメント終了サイン"
                Text1 = Left(Text1, Len(Text1) - 2)       '改行分だけカット
                D_Text2 = Text1

                Text1 = ""
                ' The next 24 lines go straight into D_SText without conversion.
                For i = 0 To 23
                    IniLine = LineInput(IniFile)
                    D_SText(i) = IniLine
                Next i
                D_DateH = LineInput(IniFile)
                D_DateP = LineInput(IniFile)
                For DCount = 0 To 8
                    IniLine = LineInput(IniFile)
                    DenText(DCount) = IniLine
                Next DCount
                D_SaveOPT = LineInput(IniFile)
                D_TojiSC = LineInput(IniFile)
                D_TojiSM = LineInput(IniFile)
                ' Closed only on the success path here; the other two paths close it themselves.
                FileClose(IniFile)
            End If
        Catch ex As Exception
            ' Closes the file number taken above so a later FreeFile or FileOpen on setup.ini
            ' isn't blocked by a handle left open.
            FileClose(IniFile)
            Cxl = True
        End Try

    End Sub

    ''' <summary>
    ''' Writes every setting back in the same order SetupIni_L reads, replacing the whole file.
    ''' </summary>
    Sub SetupIni_S()
        Dim IniFile As Short
        Dim i As Short
        Dim DCount As Short

        IniFile = FreeFile()
        ' No Try here, so an exception while opening or writing leaves this routine and Main
        ' without the standard output line.
        FileOpen(IniFile, EnvPath & "\setup.ini", OpenMode.Output)
        PrintLine(IniFile, "8.0.0")
        PrintLine(IniFile, W_Locate.X)
        PrintLine(IniFile, W_Locate.Y)
        PrintLine(IniFile, W_SizeW)
        PrintLine(IniFile, W_SizeH)
        PrintLine(IniFile, W_Max)
        PrintLine(IniFile, D_Path)
        PrintLine(IniFile, D_CoName)
        PrintLine(IniFile, D_SaveType)
        PrintLine(IniFile, D_PagePrint)
        PrintLine(IniFile, D_Blank)
        PrintLine(IniFile, D_Yohaku)
        PrintLine(IniFile, D_CountStart)
        PrintLine(IniFile, D_PrintSize)
        PrintLine(IniFile, D_PrintSizeC)
        PrintLine(IniFile, Ryomen)
        PrintLine(IniFile, D_PhotoStyle)
        PrintLine(IniFile, D_PhotoLine)
        PrintLine(IniFile, D_TextStyle)     'レイアウト候補
        PrintLine(IniFile, D_TextLine)
        PrintLine(IniFile, D_CoverP)
        PrintLine(IniFile, D_HojoLine)
        PrintLine(IniFile, D_Title)              '文章
        PrintLine(IniFile, D_KouNo)              '文章
        PrintLine(IniFile, D_Nendo)              '文章
        PrintLine(IniFile, D_Kou)              '文章
        PrintLine(IniFile, D_Dai)              '文章
        PrintLine(IniFile, D_Gou)              '文章
        PrintLine(IniFile, D_KouName)              '文章
        PrintLine(IniFile, D_KouKasyo)              '文章
        PrintLine(IniFile, D_KouAdd)
        PrintLine(IniFile, D_Kouki)
        PrintLine(IniFile, D_Chaku)
        PrintLine(IniFile, D_Shun)
        PrintLine(IniFile, D_Sekou)
        PrintLine(IniFile, D_Nengo)
        PrintLine(IniFile, D_CoverF)          'タイトルデフォルト
        PrintLine(IniFile, D_CoverText)
        PrintLine(IniFile, D_TitleF)
        PrintLine(IniFile, D_TitleK)
        PrintLine(IniFile, D_TextF)
        PrintLine(IniFile, D_PDF_CoverF)
        PrintLine(IniFile, D_PDF_CoverText)
        PrintLine(IniFile, D_PDF_TitleF)
        PrintLine(IniFile, D_PDF_TitleK)
        PrintLine(IniFile, D_PDF_TextF)     'PDF変換から
        PrintLine(IniFile, PrintImgQ)
        PrintLine(IniFile, D_FileName)
        ' A D_Text1 containing line breaks is written as several lines, which SetupIni_L joins
        ' again; a line equal to the sentinel inside the text would end that block early when read
        ' back.
        PrintLine(IniFile, D_Text1)
        PrintLine(IniFile, "コメント終了サイン")
        PrintLine(IniFile, D_Text2)
        PrintLine(IniFile, "コメント終了サイン")
        ' Writes exactly 24 lines, so SetupIni_L's fixed loop stays aligned with the fields after
        ' it.
        For i = 0 To 23
            PrintLine(IniFile, D_SText(i))
        Next i
        PrintLine(IniFile, D_DateH)
        PrintLine(IniFile, D_DateP)
        For DCount = 0 To 8
            PrintLine(IniFile, DenText(DCount))
        Next DCount
        ' D_SaveOPT and the two fields after it are the last lines SetupIni_L reads, so anything
        ' appended later must also be read after them.
        PrintLine(IniFile, D_SaveOPT)     '２重保存かチェック
        PrintLine(IniFile, D_TojiSC)
        PrintLine(IniFile, D_TojiSM)

        ' The file holds the new contents only after this close; a crash before it can leave the
        ' file truncated, and the next SetupIni_L then fails and sets Cxl.
        FileClose(IniFile)

    End Sub

End Module
