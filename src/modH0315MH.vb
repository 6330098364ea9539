' Holds the settings, shared objects and constants that the rest of the program reads, plus the
' routines that fill and use them. fncStartMain must run first: it gives gobjCommDB the startup
' path and program id, runs its common start-up, and copies the XML initial settings into the gIni
' fields. fncInitDB then opens the shared connection if it is closed and hands that connection and
' gobjCommDB to the shared master objects and gFrmMs_Get. It also loads system-master and
' name-master values into module fields, with a default kept whenever a lookup fails.
' fncMakeNowSQL builds an Oracle query from the keys in glstPrint, and fncPrint runs such a query
' into gdtbPrint and shows the result through rptSITZ in frmView.
Option Strict Off
Option Explicit On

Module modH0315MH

    '初期設定情報
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintIni複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gintIni週開始曜日 As Integer
    Public gintIni合計検証 As Integer
    Public gintIni複数実行 As Integer
    Public gintIni履歴実行 As Integer
    Public gintIniMATE As Integer

    ''' <summary>
    ''' gstrAPL_PATH is set from Application.StartupPath in fncStartMain. The two start fields come
    ''' from pfcGetSysdate in fncInitDB and stay 0 until then.
    ''' </summary>
    Public gstrAPL_PATH As String
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer

    Public gint発注区分 As Integer
    Public gint発注方法 As Integer
    ''' <summary>
    ''' fncInitDB sets gblnColorNameType from name-master SUB 49 and gblnSizeNameType from SUB 50.
    ''' Each is True only when the lookup succeeds and VALUE1 is positive.
    ''' </summary>
    Public gblnColorNameType As Boolean
    Public gblnSizeNameType As Boolean

      'クラス実体化
    Public gobjCommDB As clsCommDB.mclsCommDB = Nothing
    ''' <summary>
    ''' These objects are created when the module initialises, but they get their connection and
    ''' gobjCommDB only in fncInitDB, so they cannot query before that call.
    ''' </summary>
    Public gobjTanto As New clsTANTO.mclsTANTO  '担当情報
    Public gobjTenpo As New clsTENPO.mclsTENPO  '店舗情報
    Public gobjSYOHN As New clsSYOHN.mclsSYOHN  '商品情報
    Public gobjSiire As New clsSIIRE.mclsSIIRE  '仕入先情報
    Public gobjBumon As New clsBUMON.mclsBUMON  '部門マスター
    Public gobjTaxmf As New clsTAXMF.mclsTAXMF  '税率マスター
    Public gobjSystem As New clsSYSTM.mclsSYSTM 'システムマスター
    Public gobjSName As New clsSNAME.mclsSNAME  'その他マスター
    Public gobjMaker As New clsMAKER.mclsMAKER  'メーカーマスター
    Public gobjTag As New clsTAGTR.mclsTAGTR    'タグトレ
    Public gobjKAKUDOUP As New clsKAKUDOUP.mclsKAKUDOUP

    Public gFrmMs_Get As New frmMASTER_GET.mfrmMASTER_GET 'マスター呼出画面用専用クラス

    Public gobjPassWord As New cls共通.mFrmPassWord      'パスワード入力専用クラス
    Public gobj共通TAX As New cls共通.mclsTAX            'TAX社Source（ファイル内部と参照設定追加）
    Public gobj共通JAN As New cls共通.mClsＪＡＮ管理     'JAN管理Source（ファイル内部と参照設定追加）
    Public gobj共通4Out5in As New cls共通.mcls4Out5in    '4捨5入通常丸め

    ''' <summary>
    ''' An array upper bound in VB, so gudt項目Data gets nine entries, indexed 0 to 8.
    ''' </summary>
    Public Const C_MAX_項目 As Integer = 8
    Public Const C_MAX_Fkey As Integer = 24
    Public Const C_SIZE_INIT As Integer = 5
    Public Const C_本部店舗 As Integer = 99999
    '
    '---------------------------------------
    ' 変数定義
    '------------------------------------------------------------
    ''
    Public gstrPGMID As String = "H0315MH" '自分のPGID

    ''' <summary>
    ''' The values run from 2 to 8, which all fall inside the 0 to 8 index range of gudt項目Data.
    ''' </summary>
    Public Enum KeyCtrl
        処理日付 = 2
        担当者 = 3

        備考 = 4
        値引率 = 5
        掛率 = 6

        メーカー = 7
        品番 = 8

    End Enum

    ''' <summary>
    ''' Function-key numbers. All of them are below C_MAX_Fkey (24).
    ''' </summary>
    Public Const F終了 As Integer = 1
    Public Const F中止 As Integer = 3
    Public Const Fフリー As Integer = 5
    Public Const F新規 As Integer = 6
    Public Const F変更 As Integer = 7
    Public Const F削除 As Integer = 8
    Public Const F印刷 As Integer = 9
    Public Const F検索 As Integer = 11
    Public Const F実行 As Integer = 12
    Public Const F担当 As Integer = 13
    Public Const F印刷ｸﾘｱ As Integer = 15
    Public Const F設定 As Integer = 17


    Public gdtbSort As DataTable
    '画面上項目定義
    Public Structure 項目
        Public strName As String            '項目名称
        Public intLevel As Integer          '項目ステータス
        Public intInit As Integer           '項目初期表示
        Public intIndex As Integer          '項目位置
        Public intTabStop As Integer        'タブストップ
        Public intFocus As Integer          'フォーカス
        Public strNewSet As String          '新追加情報
        Public strMemo1 As String           '新追加メモ情報1
        Public strMemo2 As String           '新追加メモ情報2
    End Structure

    ''' <summary>
    ''' Declared with upper bound C_MAX_項目, so index 8 is valid and index 9 is not.
    ''' </summary>
    Public gudt項目Data(C_MAX_項目) As 項目


    '共通変数定義
    Public gudtMeisai() As clsKAKUDOUP.mclsKAKUDOUP.Data_M    '明細単位DB情報
    ''' <summary>
    ''' fncMakeNowSQL reads only the first and last entries of this list to build its ranges, so the
    ''' list must be non-empty and ordered with the lowest store and slip first.
    ''' </summary>
    Public glstPrint As New List(Of clsKAKUDOUP.mclsKAKUDOUP.Data_Key) '印刷キー情報配列
    Public gblnFlgGuidMsg残す As Boolean = False

    ''' <summary>
    ''' Stays 100 unless the system master's mintSIDENGYO is positive, in which case fncInitDB
    ''' replaces it.
    ''' </summary>
    Public gintMAX仕入伝票行 As Integer = 100

    ''' <summary>
    ''' Set True by fncInitDB only when name-master SUB 34 is found and its VALUE1 is positive.
    ''' </summary>
    Public gbln数量小数桁 As Boolean = False

    ''' <summary>
    ''' Loaded from SUB 40 and copied into gobjSYOHN. fncMakeNowSQL joins SYOHN on store 0 when this
    ''' is 1.
    ''' </summary>
    Public gintSyohnTenpoLock As Integer = 0    '商品マスターロック
    ''' <summary>
    ''' fncInitDB sets gintRound原価 from VALUE1 and gintRound売価 from VALUE2 of SUB 302. gint端数処理
    ''' comes from the system master's mintHASU.
    ''' </summary>
    Public gintRound原価 As Integer = 0         '原単価端数処理
    Public gintRound売価 As Integer = 0         '売価単価端数処理
    Public gint端数処理 As Integer              '金額端数処理

    Public glstLayOut As New List(Of String)
    Public gintLastGyo As Integer = 0
    ''' <summary>
    ''' Loaded from SUB 60 and SUB 279, and True only for a positive VALUE1. gint印刷枚数 comes from SUB
    ''' 283 and defaults to 1.
    ''' </summary>
    Public bln定価は税抜 As Boolean = False
    Public gbln掛率は新売価 As Boolean = False
    Public gint印刷枚数 As Integer = 1

    ''' <summary>
    ''' After fncInitDB this holds the yyyyMMdd of the last day of the unlock month, not the raw
    ''' system-master value. The two strings hold the unlock window's first and last day.
    ''' </summary>
    Public gintLockDate As Integer              'ロック日付
    Public gstrUnLockFrom As String             'ロック解除可能開始日
    Public gstrUnLockTo As String               'ロック解除可能終了日

    ''' <summary>
    ''' Switched to C_SIIRE when name-master SUB 330 has a positive VALUE1.
    ''' </summary>
    Public gstrMakerSiire As String = "メーカー" '仕入先/メーカー選択(内容表示用)

    ''' <summary>
    ''' SUB 179 overrides this through Convert.ToBoolean, so a VALUE1 of 0 gives False and any
    ''' nonzero value gives True.
    ''' </summary>
    Public gblnEnableLockDate_SDate As Boolean = True

    Public gintCheckSDATE As Integer = 0

    ''' <summary>
    ''' fncInitDB fills these in declaration order from SUB 101 through 114: gintDispSort_03 from
    ''' 101 and so on, through gintDispSort_04 from 114.
    ''' </summary>
    Public gintDispSort_03 As Integer = 0   '年度
    Public gintDispSort_07 As Integer = 0   '週区分
    Public gintDispSort_06 As Integer = 0   '伝票日付
    Public gintDispSort_05 As Integer = 0   '課税区分
    Public gintDispSort_08 As Integer = 0   '税込区分
    Public gintDispSort_09 As Integer = 0   '掛率表示区分
    Public gintDispSort_14 As Integer = 0   '相手先商品CD必須
    Public gintDispSort_22 As Integer = 0   '運賃率
    Public gintDispSort_23 As Integer = 0   '相手先担当コード
    Public gintDispSort_1308 As Integer = 0 '累積算出期間
    Public gintDispSort_1306 As Integer = 0 '返品期間
    Public gintDispSort_1303 As Integer = 0 '値入率
    Public gintDispSort_10 As Integer = 0   '単価小数桁
    Public gintDispSort_04 As Integer = 0   '処理区分

    ''' <summary>
    ''' Mode labels, paired by suffix with the gcolF and gcolB colours at the end of the module.
    ''' </summary>
    Public gstrフリー処理 As String = ""
    Public gstr新規処理 As String = "[ 新規処理 ]"
    Public gstr変更処理 As String = "[ 変更処理 ]"
    Public gstr削除処理 As String = "[ 削除処理 ]"
    Public gstr印字処理 As String = "[ 印字処理 ]"

    Public gintIni発仕分配 As Integer

    Public Const C_SIIRE As String = "仕入先"

    Public gintIni伝票変更Pass As Integer '伝票変更パスワード
    Public gintIni伝票削除Pass As Integer '伝票削除パスワード

    Public gintIni下代表示 As Integer '下代使用

    ''' <summary>
    ''' Returns False after showing a message if pfc共通開始 fails. Otherwise it copies every initial
    ''' setting and returns True. fncInitDB depends on gintIni会社 being set here.
    ''' </summary>
    Public Function fncStartMain() As Boolean
        Dim strMSG As String = ""

        'カレントパスを取得
        gstrAPL_PATH = Application.StartupPath
        ' These must be set before pfc共通開始, which runs next and may rely on them.
        gobjCommDB.mstrPATH = gstrAPL_PATH
        gobjCommDB.mstrPGMID = gstrPGMID

        If gobjCommDB.pfc共通開始(Nothing) = False Then
            strMSG = "プログラム開始できませんでした。強制終了いたします。"
            MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        '初期処理設定値保存
        gintIni会社 = CInt(gobjCommDB.Xml初期設定.Xml会社)
        gintIni店舗 = CInt(gobjCommDB.Xml初期設定.Xml店舗)
        gstrIni名称 = CStr(gobjCommDB.Xml初期設定.Xml名称)
        gintIni端末 = CInt(gobjCommDB.Xml初期設定.Xml端末)
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
        gintIni複数起動 = CInt(gobjCommDB.Xml初期設定.Xml複数起動)    'MDI子画面起動数を取得
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル

        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_READ_Last)
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last)
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        gintIni端末Level = CInt(gobjCommDB.Xml初期設定.Xml端末Level)
        gintIni担当Level = CInt(gobjCommDB.Xml初期設定.Xml担当Level)
        gintIniメンテMode = CInt(gobjCommDB.Xml初期設定.XmlメンテMode)
        gblnIni実行chk = CBool(gobjCommDB.Xml初期設定.Xml実行チェック)
        gintIniSuperPassWord = CInt(gobjCommDB.Xml初期設定.XmlSuperPassWord)
        gintIniPrintNo = CInt(gobjCommDB.Xml初期設定.XmlPrintNo)

        gintIni検索 = CInt(gobjCommDB.Xml初期設定.Xml検索)
        gintIni処理店舗 = CInt(gobjCommDB.Xml初期設定.Xml処理店舗)

        gintIni週開始曜日 = CInt(gobjCommDB.Xml初期設定.Xml週開始曜日)
        ' gstrIniプリンター is declared near the end of the module. Declaration order does not matter
        ' for module fields.
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター

        gintIni合計検証 = CInt(gobjCommDB.Xml初期設定.Xml合計検証)
        gintIni複数実行 = CInt(gobjCommDB.Xml初期設定.Xml複数実行)
        gintIni履歴実行 = CInt(gobjCommDB.Xml初期設定.Xml履歴実行)

        gintIniMATE = CInt(gobjCommDB.Xml初期設定.XmlMATE)

        gintIni発仕分配 = CInt(gobjCommDB.Xml初期設定.Xml発仕分配)
        gintIni伝票変更Pass = CInt(gobjCommDB.Xml初期設定.Xml伝票変更Pass)
        gintIni伝票削除Pass = CInt(gobjCommDB.Xml初期設定.Xml伝票削除Pass)
        gintIni下代表示 = CInt(gobjCommDB.Xml初期設定.Xml下代表示)

        Return True


    End Function
    ''' <summary>
    ''' Returns an empty string on success or a message to show before shutting down. It must run
    ''' after fncStartMain because every master key below uses gintIni会社.
    ''' </summary>
    Public Function fncInitDB() As String
        Dim strMSG As String = ""

        '****************************
        'DB接続
        '***************************
        If gobjCommDB.mcnnMate.State = ConnectionState.Closed Then
            If gobjCommDB.pfcDBOpen() = False Then
                strMSG = "データベースに接続できませんでした。強制終了いたします。"
            End If
        End If

        ' The connection failure returns here, before any object receives a connection that did
        ' not open.
        If strMSG <> "" Then Return strMSG
        '************************************************************************************

        '共有クラスへの接続情報セット
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate      '担当者マスター
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate      '店舗マスター
        gobjSYOHN.mcnnMate = gobjCommDB.mcnnMate      '商品マスター
        gobjSiire.mcnnMate = gobjCommDB.mcnnMate      '仕入先マスター
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate      '部門マスター
        gobjTaxmf.mcnnMate = gobjCommDB.mcnnMate      '税率マスターマスター
        gobjSystem.mcnnMate = gobjCommDB.mcnnMate     'システムマスター
        gobjSName.mcnnMate = gobjCommDB.mcnnMate      'その他マスター
        gobjMaker.mcnnMate = gobjCommDB.mcnnMate      'メーカーマスター
        gobjTag.mcnnMate = gobjCommDB.mcnnMate        'タグトレ
        gobjKAKUDOUP.mcnnMate = gobjCommDB.mcnnMate

        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mobjcommDB = gobjCommDB      '非同期処理通過データ
        gobjTenpo.mobjcommDB = gobjCommDB      '非同期処理通過データ
        gobjSYOHN.mobjcommDB = gobjCommDB      '非同期処理通過データ
        gobjSiire.mobjcommDB = gobjCommDB      '仕入先マスター
        gobjBumon.mobjcommDB = gobjCommDB      '部門マスター
        gobjTaxmf.mobjcommDB = gobjCommDB      '税率マスターマスター
        gobjSystem.mobjcommDB = gobjCommDB     'システムマスター
        gobjSName.mobjcommDB = gobjCommDB      'その他マスター
        gobjMaker.mobjcommDB = gobjCommDB      'メーカーマスター
        gobjTag.mobjcommDB = gobjCommDB        'タグトレ
        gobjKAKUDOUP.mobjcommDB = gobjCommDB
        gFrmMs_Get.mobjCmn = gobjCommDB

        'システム日付取得
        gobjCommDB.pfcGetSysdate()
        ' pfcGetSysdate must run first because it fills mintSYSDATE and mintSYSDATE_Time, which
        ' are read here.
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        '*******************************'
        '　システムマスター取得
        '*******************************'
        Call gobjSystem.subシステム_Clear_All()
        gobjSystem.mudtSYSTM(0).mintKAISYA = gintIni会社
        If gobjSystem.fncシステム_get = False Then
            Return "システムマスター情報の取得に失敗しました。強制終了します。"
        Else
            gint端数処理 = gobjSystem.mudtSYSTM(0).mintHASU
            '
            gintLockDate = gobjSystem.mudtSYSTM(0).mintSIRLOCK
            ' A lock date of 0 or less skips this block, so the unlock strings stay Nothing and
            ' gintLockDate stays as read.
            If gintLockDate > 0 Then
                ' Format inserts slashes into the yyyyMMdd integer before parsing. Adding one day
                ' and snapping to the 1st picks the month after the lock day. If the lock falls on
                ' a month's last day, the window is the whole next month. If it falls mid-month,
                ' the window runs from the next day to that month's end, and gintLockDate becomes
                ' that month-end.
                Dim wkDateF As DateTime = Date.Parse(Format(gintLockDate, "0000/00/00"))

                Dim wkDateFrom As DateTime
                Dim wkDateT As DateTime
                wkDateFrom = wkDateF.AddDays(1)
                wkDateF = New DateTime(wkDateFrom.Year, wkDateFrom.Month, 1)
                wkDateT = wkDateF.AddMonths(1).AddDays(-1)
                gintLockDate = CInt(Format(wkDateT, "yyyyMMdd"))

                ' CStr renders these dates in the current culture's short format, not as yyyyMMdd.
                gstrUnLockFrom = CStr(wkDateFrom)
                gstrUnLockTo = CStr(wkDateT)
            End If

            If gobjSystem.mudtSYSTM(0).mintSIDENGYO > 0 Then
                gintMAX仕入伝票行 = gobjSystem.mudtSYSTM(0).mintSIDENGYO
            End If

        End If


        '*******************************'
        '　名称マスター取得
        '******************************'

        '数量小数桁1:不可,0:可能
        gbln数量小数桁 = False
        With gobjSName.mudtSNAME(0)
            .mintKAISYA = gintIni会社
            .mintMAIN = 999 : .mlngSUB = 34
        End With
        If gobjSName.fncその他名_get() Then
            If 0 < gobjSName.mudtSNAME(0).mdecVALUE1 Then
                gbln数量小数桁 = True
            End If
        End If

        '店舗マスターロック
        With gobjSName.mudtSNAME(0)
            .mintKAISYA = gintIni会社
            .mintMAIN = 999 : .mlngSUB = 40
        End With
        gintSyohnTenpoLock = 0
        If gobjSName.fncその他名_get() Then
            ' Convert.ToInt32 on a Decimal rounds half to even, so a VALUE1 of 1.5 gives 2 and 2.5
            ' also gives 2.
            gintSyohnTenpoLock = Convert.ToInt32(gobjSName.mudtSNAME(0).mdecVALUE1)
        End If
        gobjSYOHN.mintSyohnTenpoLock = gintSyohnTenpoLock


        'カラー商品サイズを本部商品マスターに統一
        '1:統一　0:その都度
        With gobjSName.mudtSNAME(0)
            .mintKAISYA = gintIni会社
            .mintMAIN = 999 : .mlngSUB = 49
        End With
        gblnColorNameType = False
        ' And does not short-circuit, so VALUE1 is compared even when the fetch fails. The result
        ' is still False then, because False And anything is False.
        If gobjSName.fncその他名_get() = True And
            0 < gobjSName.mudtSNAME(0).mdecVALUE1 Then
            gblnColorNameType = True
        End If

        With gobjSName.mudtSNAME(0)
            .mintKAISYA = gintIni会社
            .mintMAIN = 999 : .mlngSUB = 50
        End With
        gblnSizeNameType = False
        If gobjSName.fncその他名_get() = True And
            0 < gobjSName.mudtSNAME(0).mdecVALUE1 Then
            gblnSizeNameType = True
        End If

        '仮伝票作成時にロック日付を初期値にするかどうか
        '0:ロック日付  1:システム日付
        With gobjSName.mudtSNAME(0)
            .mintKAISYA = gintIni会社
            .mintMAIN = 999 : .mlngSUB = 179
        End With

        gblnEnableLockDate_SDate = True
        If gobjSName.fncその他名_get() Then
            ' Convert.ToBoolean of a Decimal is True for any nonzero value, so 1 or -1 selects
            ' True.
            gblnEnableLockDate_SDate = Convert.ToBoolean(gobjSName.mudtSNAME(0).mdecVALUE1)
        End If


        '端数処理情報
        gintRound原価 = 0
        gintRound売価 = 0

        With gobjSName.mudtSNAME(0)
            .mintKAISYA = gintIni会社
            .mintMAIN = 999 : .mlngSUB = 302
        End With

        ' Both rounding modes come from the same SUB 302 row: VALUE1 for cost and VALUE2 for
        ' selling price.
        If gobjSName.fncその他名_get() Then
            gintRound原価 = Convert.ToInt32(gobjSName.mudtSNAME(0).mdecVALUE1)
            gintRound売価 = Convert.ToInt32(gobjSName.mudtSNAME(0).mdecVALUE2)
        End If

        '定価は税抜きで計算する場合
        With gobjSName.mudtSNAME(0)
            .mintKAISYA = gintIni会社
            .mintMAIN = 999 : .mlngSUB = 60
        End With

        bln定価は税抜 = False
        If gobjSName.fncその他名_get() = True And
            0 < gobjSName.mudtSNAME(0).mdecVALUE1 Then
            bln定価は税抜 = True
        End If

        With gobjSName.mudtSNAME(0)
            .mintKAISYA = gintIni会社
            .mintMAIN = 999 : .mlngSUB = 279
        End With

        gbln掛率は新売価 = False
        If gobjSName.fncその他名_get() = True And
            0 < gobjSName.mudtSNAME(0).mdecVALUE1 Then
            gbln掛率は新売価 = True
        End If

        With gobjSName.mudtSNAME(0)
            .mintKAISYA = gintIni会社
            .mintMAIN = 999 : .mlngSUB = 283
        End With

        gint印刷枚数 = 1
        If gobjSName.fncその他名_get() Then
            ' No range check is done here, so a stored VALUE1 of 0 sets the copy count to 0.
            gint印刷枚数 = Convert.ToInt32(gobjSName.mudtSNAME(0).mdecVALUE1)
        End If

        With gobjSName.mudtSNAME(0)
            .mintKAISYA = gintIni会社
            .mintMAIN = 999 : .mlngSUB = 330
        End With

        gstrMakerSiire = "メーカー"
        If gobjSName.fncその他名_get() = True And
            0 < gobjSName.mudtSNAME(0).mdecVALUE1 Then
            gstrMakerSiire = C_SIIRE
        End If


        ' The sort fields are reset first so that a missing row leaves 0 and not a value from an
        ' earlier call.
        gintDispSort_03 = 0
        gintDispSort_07 = 0
        gintDispSort_06 = 0
        gintDispSort_05 = 0
        gintDispSort_08 = 0
        gintDispSort_09 = 0
        gintDispSort_14 = 0
        gintDispSort_22 = 0
        gintDispSort_23 = 0
        gintDispSort_1308 = 0
        gintDispSort_1306 = 0
        gintDispSort_1303 = 0
        gintDispSort_10 = 0
        gintDispSort_04 = 0

        ' KAISYA and MAIN are set once for SUB 101. The later lookups change only mlngSUB and
        ' reuse the rest of mudtSNAME(0).
        With gobjSName
            With .mudtSNAME(0)
                .mintKAISYA = gintIni会社
                .mintMAIN = 999 : .mlngSUB = 101
            End With
            If .fncその他名_get Then gintDispSort_03 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)

            .mudtSNAME(0).mlngSUB = 102
            If .fncその他名_get Then gintDispSort_07 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)

            .mudtSNAME(0).mlngSUB = 103
            If .fncその他名_get Then gintDispSort_06 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)

            .mudtSNAME(0).mlngSUB = 104
            If .fncその他名_get Then gintDispSort_05 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)

            .mudtSNAME(0).mlngSUB = 105
            If .fncその他名_get Then gintDispSort_08 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)

            .mudtSNAME(0).mlngSUB = 106
            If .fncその他名_get Then gintDispSort_09 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)

            .mudtSNAME(0).mlngSUB = 107
            If .fncその他名_get Then gintDispSort_14 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)

            .mudtSNAME(0).mlngSUB = 108
            If .fncその他名_get Then gintDispSort_22 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)

            .mudtSNAME(0).mlngSUB = 109
            If .fncその他名_get Then gintDispSort_23 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)

            .mudtSNAME(0).mlngSUB = 110
            If .fncその他名_get Then gintDispSort_1308 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)

            .mudtSNAME(0).mlngSUB = 111
            If .fncその他名_get Then gintDispSort_1306 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)

            .mudtSNAME(0).mlngSUB = 112
            If .fncその他名_get Then gintDispSort_1303 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)

            .mudtSNAME(0).mlngSUB = 113
            If .fncその他名_get Then gintDispSort_10 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)

            .mudtSNAME(0).mlngSUB = 114
            If .fncその他名_get Then gintDispSort_04 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)
        End With

        With gFrmMs_Get
            ' Dots are removed from ProductVersion and the remaining digits are read as one
            ' integer compared with 2000. The sort settings are passed on only when that check
            ' passes. CInt throws if the version string holds anything else that is not a digit.
            If CInt(Replace(.ProductVersion, ".", "")) >= 2000 Then
                .intDispSort_03 = gintDispSort_03
                .intDispSort_07 = gintDispSort_07
                .intDispSort_06 = gintDispSort_06
                .intDispSort_05 = gintDispSort_05
                .intDispSort_08 = gintDispSort_08
                .intDispSort_09 = gintDispSort_09
                .intDispSort_14 = gintDispSort_14
                .intDispSort_22 = gintDispSort_22
                .intDispSort_23 = gintDispSort_23
                .intDispSort_1308 = gintDispSort_1308
                .intDispSort_1306 = gintDispSort_1306
                .intDispSort_1303 = gintDispSort_1303
                .intDispSort_10 = gintDispSort_10
                .intDispSort_04 = gintDispSort_04
            End If
        End With


        Return ""

    End Function

    ''' <summary>
    ''' Shows a progress message, runs strSQL into gdtbPrint and binds the rows to rptSITZ, then
    ''' shows frmView. It returns True only when the viewer closes with DialogResult.Yes, and False
    ''' on a query failure, on zero rows or on any other dialog result.
    ''' </summary>
    Public Function fncPrint(ByVal CntFP As cntFkeyPanel.cntFkeyPanel,
                                ByVal strSQL As String) As Boolean

        Dim objReport As rptSITZ
        Dim strMsg As String

        strMsg = ""


        CntFP.mcntFPstrMsg = " 印刷データ収集中・・・"
        CntFP.cntsubFP_Disp(5)
        ' Refresh repaints the panel at once, because the query that follows blocks the UI thread.
        CntFP.Refresh()

        '**************************************************
        'データ取得 
        '**************************************************
        CntFP.mcntFPintPbar(0) = 100
        CntFP.mcntFPintPbar(1) = 0
        ' gdtbPrint is created once and reused by later print calls.
        If gdtbPrint Is Nothing Then
            gdtbPrint = New DataTable
        End If

        ' A failed query or an empty result each shows a message and returns False, and neither
        ' builds a report.
        If Not gobjKAKUDOUP.FncSQL_DataTable_EXEC(gdtbPrint, strSQL) Then
            strMsg = "データの取得に失敗しました。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        If gdtbPrint.Rows.Count = 0 Then
            strMsg = "印刷する伝票はありません。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        CntFP.mcntFPintPbar(1) = 30
        CntFP.cntsubFP_Disp(6)
        '**************************************************
        ' レポートのインスタンス生成
        '**************************************************
        objReport = New rptSITZ
        '**************************************************
        ' 取得したDataTableをDataSource
        '**************************************************
        objReport.DataSource = gdtbPrint

        ' Landscape must be set before Run so that the pages are laid out in that orientation.
        objReport.Document.Printer.Landscape = True
        '**************************************************
        ' レポートを表示
        '**************************************************
        My.Forms.frmView.Viewer1.Document = objReport.Document
        objReport.Run()
        CntFP.mcntFPintPbar(1) = 100
        CntFP.cntsubFP_Disp(6)
        ' Only Yes counts as success. Closing the viewer any other way returns False.
        If My.Forms.frmView.ShowDialog() = DialogResult.Yes Then
            Return True
        Else
            Return False
        End If

    End Function

    '******************************************************************************
    '　機能：取得用SQL(画面単位のﾌｧﾝｸｼｮﾝに応じて毎回変化)
    '******************************************************************************
    Public Function fncMakeNowSQL() As String
        ' Builds the query for the slips keyed in glstPrint: KAKUDOUP rows joined to SYOHN for the
        ' item name, ordered by store, slip and line.
        Dim strSQL As String = ""
        Dim intCT As Integer

        strSQL = ""
        ' Each column is wrapped in nvl, with 0 for numbers and a single space for text, so the
        ' report never receives a null.
        strSQL = strSQL & " select "
        strSQL = strSQL & "   nvl(A.TENPO   ,0 ) as TENPO  "
        strSQL = strSQL & "  ,nvl(A.S_DATE  ,0 ) as S_DATE "
        strSQL = strSQL & "  ,nvl(A.DENP    ,0 ) as DENP   "
        strSQL = strSQL & "  ,nvl(A.SIIRE   ,0 ) as SIIRE  "
        strSQL = strSQL & "  ,nvl(A.MEMO  ,' ' ) as MEMO   "
        strSQL = strSQL & "  ,nvl(A.GYO     ,0 ) as GYO    "
        ' TANTOO is read but returned under the alias TANTO.
        strSQL = strSQL & "  ,nvl(A.TANTOO  ,0 ) as TANTO  "
        strSQL = strSQL & "  ,nvl(A.JAN     ,0 ) as JAN    "
        strSQL = strSQL & "  ,nvl(A.BUMON   ,0 ) as BUMON  "
        strSQL = strSQL & "  ,nvl(A.KOSU   ,0  ) as KOSU   "
        strSQL = strSQL & "  ,nvl(A.HINBAN ,' ') as HINBAN "
        strSQL = strSQL & "  ,nvl(A.COLOR ,' ' ) as COLOR  "
        strSQL = strSQL & "  ,nvl(A.SSIZE ,' ' ) as SSIZE  "
        strSQL = strSQL & "  ,nvl(A.COLONO  ,0 ) as COLONO "
        strSQL = strSQL & "  ,nvl(A.SIZENO  ,0 ) as SIZENO "
        strSQL = strSQL & "  ,nvl(A.DKIN_O   ,0 ) as DKIN_O  "
        strSQL = strSQL & "  ,nvl(A.DKINS_O  ,0 ) as DKINS_O "
        strSQL = strSQL & "  ,nvl(A.DKIN_N   ,0 ) as DKIN_N  "
        strSQL = strSQL & "  ,nvl(A.DKINS_N  ,0 ) as DKINS_N "

        strSQL = strSQL & "  ,nvl(A.UKIN_O   ,0 ) as UKIN_O  "
        strSQL = strSQL & "  ,nvl(A.UKINS_O  ,0 ) as UKINS_O "
        strSQL = strSQL & "  ,nvl(A.UKIN_N   ,0 ) as UKIN_N  "
        strSQL = strSQL & "  ,nvl(A.UKINS_N  ,0 ) as UKINS_N "
        strSQL = strSQL & "  ,nvl(B.NM     ,' ') as JAN_NM "
        strSQL = strSQL & " from KAKUDOUP A, SYOHN B "
        strSQL = strSQL & " where "
        strSQL = strSQL & "      A.KAISYA = " & gintIni会社.ToString
        ' Rows with a nonzero DELDATE are left out.
        strSQL = strSQL & "  and A.DELDATE = 0"

        ' glstPrint(0) throws ArgumentOutOfRangeException on an empty list, so callers must add at
        ' least one key first.
        intCT = glstPrint.Count - 1
        ' Only the first entry's date is used, so every listed slip is expected to share it.
        strSQL = strSQL & "  and A.S_DATE  = " & CStr(glstPrint(0).mintSDATE)
        ' Store and slip are separate BETWEEN ranges from the first to the last entry. With keys
        ' (store 1, slip 5) and (store 3, slip 9), a row at store 2, slip 7 also matches.
        strSQL = strSQL & "  and A.TENPO between " & CStr(glstPrint(0).mintTENPO) & " and " & CStr(glstPrint(intCT).mintTENPO)
        strSQL = strSQL & "  and A.DENP  between " & CStr(glstPrint(0).mintDENP) & " and " & CStr(glstPrint(intCT).mintDENP)

        ' Oracle (+) outer joins keep every KAKUDOUP row even when no SYOHN item matches. JAN_NM
        ' then falls back to a space.
        strSQL = strSQL & "  and A.KAISYA = B.KAISYA(+)"
        ' When the lock is 1, items are looked up on store 0. Otherwise they are looked up on the
        ' slip's own store.
        If gintSyohnTenpoLock = 1 Then
            strSQL = strSQL & "  and 0 = B.TENPO(+)"
        Else
            strSQL = strSQL & "  and A.TENPO  = B.TENPO(+)"
        End If
        strSQL = strSQL & "  and A.JAN    = B.CD(+)"
        ' This order keeps each slip's lines together and in line order for the report.
        strSQL = strSQL & " order by A.TENPO, A.DENP, A.GYO"

        Return strSQL

    End Function


    ''' <summary>
    ''' gstrIniプリンター is filled by fncStartMain. gdtbPrint starts as Nothing and fncPrint creates it
    ''' on first use.
    ''' </summary>
    Public gstrIniプリンター As String = ""
    Public gdtbPrint As DataTable = Nothing

    ''''画面色指定用共通定数
    Public gcolFフリー As System.Drawing.Color = Color.Black
    Public gcolF新規 As System.Drawing.Color = Color.Blue
    Public gcolF変更 As System.Drawing.Color = Color.FromArgb(&HFF, &H82, &H0)
    Public gcolF削除 As System.Drawing.Color = Color.FromArgb(&HFF, &H0, &H82)
    Public gcolF印字 As System.Drawing.Color = Color.FromArgb(&H0, &H82, &HFF)

    ''' <summary>
    ''' Background colours per mode, matched by suffix to the gcolF foregrounds and the gstr mode
    ''' labels.
    ''' </summary>
    Public gcolBフリー As System.Drawing.Color = Color.FromArgb(&HEB, &HEB, &HEB)
    Public gcolB新規 As System.Drawing.Color = Color.LightCyan
    Public gcolB変更 As System.Drawing.Color = Color.FromArgb(&HFF, &HFF, &HBE)
    Public gcolB削除 As System.Drawing.Color = Color.FromArgb(&HFF, &HBE, &HFF)
    Public gcolB印字 As System.Drawing.Color = Color.FromArgb(&HBE, &HFF, &HFF)

End Module
