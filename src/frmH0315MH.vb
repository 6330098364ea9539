' Runs a single-screen entry form that reprices every in-stock product matching one maker (or
' supplier) and one part number, then registers the result as slips. Load reads a per-field screen
' definition from an XML file into gudt項目Data, which sets each header field's visibility, tab
' order, default value and guidance text; Shown then loads masters and checks the staff member in
' subInitDB. Enter on the part number queries the SYOHN table and appends one grid row per product
' and store, keeping old and new cost and sell prices in gudtMeisai, where grid row n is element
' n+1. F5 recomputes new prices from the discount and rate fields, cell edits recompute one row,
' and subTotal_Mrs totals the rows not ticked for deletion. F12 checks the header, sorts the rows
' and inserts one slip per store and supplier inside a single transaction, then offers printing.
' The flag mblnChk_Cancel is raised around programmatic changes and dialogs so the validation
' handlers skip their checks.
Imports GrapeCity.Win.MultiRow
Imports clsCommDB
Partial Public Class frmH0315MH
#Region " 定数 "
    '設定Fileパス・名 定数定義
    Const C_FILE_MyXML As String = "\INI\H0315MH_格下入力.xml"
#End Region

#Region " 構造体 "
    ''' <summary>
    ''' Target of the XML deserializer. Title and printer are plain strings; each of the seven
    ''' key-field members is one comma-separated record that sub各項目定義変換処理 splits into name, level,
    ''' init flag, tab index, tab stop, focus flag, initial value and two memo texts, in that order.
    ''' </summary>
    Public Structure XmlData
        Dim Xml名称 As String
        Dim XmlTitle As String
        Dim XmlMyPrinter As String
        Dim Xml処理日付 As String
        Dim Xml担当者 As String
        Dim Xml備考 As String
        Dim Xml値引率 As String
        Dim Xml掛率 As String
        Dim Xmlメーカー As String
        Dim Xml品番 As String
    End Structure
#End Region

#Region " メンバー定数定義 "
    '設定画面項目 定数定義
    Private mXml画面定義 As XmlData
#End Region

#Region " メンバー変数 "
    ''' <summary>
    ''' Enabled state of each function key, indexed 1..C_MAX_Fkey. subInit_FuncPanel seeds it from
    ''' the panel definition, sub画面初期化 and GetJanListFromMakerHinban change single entries, and
    ''' nothing shows on screen until subFkey_Function copies it back into CntFP.
    ''' </summary>
    Private mblnFkeyUse() As Boolean = New Boolean(C_MAX_Fkey) {}
    ''' <summary>
    ''' Raised around programmatic field changes, modal dialogs and presses of the F1, F3 or staff
    ''' key, so CheckLockSDate, fncGetNM, subTANTO_Get and the grid cell validation skip their
    ''' checks or messages. Most paths that raise it lower it again before returning.
    ''' </summary>
    Private mblnChk_Cancel As Boolean
    ''' <summary>
    ''' Outcome of the last staff or code lookup: False after a match is accepted, True in every
    ''' other case. subTANTO_Get, subTANTO_OK and fncGetNM write it.
    ''' </summary>
    Private mblnERR_On As Boolean
    ''' <summary>
    ''' True only while the Up-key handler moves focus backwards with SelectNextControl, cleared
    ''' straight after.
    ''' </summary>
    Private mblnFlgUpKey As Boolean
    ''' <summary>
    ''' Header input controls indexed by KeyCtrl value, filled in subInit_HeadPanel. Every loop over
    ''' KeyCtrl.処理日付 To KeyCtrl.品番 dereferences these entries, so that fill must run before any of
    ''' those loops.
    ''' </summary>
    Private mctrlKey() As Control = New Control(C_MAX_項目) {}
    ''' <summary>
    ''' Set True in fnc実行処理 just before Execute and cleared when the F12 handler ends, so an F12
    ''' arriving while it is still True returns at once instead of registering the slips twice.
    ''' </summary>
    Private mblnDoubleAction As Boolean = False
    ''' <summary>
    ''' Connection state seen when the form loads; FormClosed closes the shared connection only if
    ''' it was closed at that point, leaving a connection the caller had opened as it was.
    ''' </summary>
    Private mIniCnnState As System.Data.ConnectionState

    ''' <summary>
    ''' True when gintSYS_TYPE is 1; in that mode the printer labels are hidden and the settings key
    ''' F設定 is disabled.
    ''' </summary>
    Private mblnModeASP As Boolean = False
#End Region

#Region " コンストラクタ "
    ''' <summary>
    ''' Designer constructor; every other overload chains to it so the controls exist before
    ''' anything else runs.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub
    ''' <summary>
    ''' The string argument is not read; this behaves exactly like the parameterless constructor.
    ''' </summary>
    Public Sub New(ByVal strArg As String)
        Me.New()
    End Sub
    'add 2016/06/29 
    Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
        Me.New()
        ' Adopts the caller's shared database object. When no object is passed in, the Load
        ' handler creates a new one instead.
        gobjCommDB = objCommDB
    End Sub
    Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB, ByVal strArg As String)
        Me.New()
        ' Same as the single-object overload; the string argument is not read.
        gobjCommDB = objCommDB
    End Sub
#End Region

#Region " メソッド・イベント処理 "
    '==============================================================================================
    ''' <summary>
    ''' メソッド名 : 初期処理
    ''' </summary>
    ''' <remarks></remarks>
    '==============================================================================================
    Private Sub frmH0315MH_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Folder scanned for label layout files at the end of Load.
        Dim strBsPath As String

        ' An object handed over by a constructor is reused; a new one is created only when none
        ' exists yet.
        If gobjCommDB Is Nothing Then
            gobjCommDB = New mclsCommDB
        End If
        ' Captured before this form touches the connection; see FormClosed for how it is used.
        mIniCnnState = gobjCommDB.mcnnMate.State

        ' A failed start-up ends the whole application through End, not just this form.
        If fncStartMain() = False Then End

        '-------------------------
        ' Xmlファイル＜定義＞の処理
        subXml_画面定義_Read()

        '-------------------------
        ' HeadPanelの設定
        subInit_HeadPanel()
        '-------------------------
        ' Functionパネルの設定
        subInit_FuncPanel(mblnFkeyUse)
        '------------------------------
        'MultiRowのプロパティー設定
        subSet_MrsPropaty()

        ' Must follow subXml_画面定義_Read and subInit_HeadPanel, because it reads gudt項目Data and
        ' writes through mctrlKey, which those calls fill. With True every key field is reset and
        ' the function-key and grid reset block is skipped.
        sub画面初期化(True)

        '-------------------------
        ' ASP対応 済
        mblnModeASP = False
        ' Decides whether printer labels and the settings key are offered; subInitDB and sub画面初期化
        ' read the result.
        If gobjCommDB.gintSYS_TYPE = 1 Then mblnModeASP = True

        ' Collects the label layout names that TAG cell validation accepts; a missing Label folder
        ' leaves the list empty.
        strBsPath = Application.StartupPath & "\Label"
        ' Cleared first so the list holds only the files of this run.
        glstLayOut.Clear()
        SetLayoutFiles(strBsPath, glstLayOut)
    End Sub
    ''' <summary>
    ''' subInitDB runs here rather than in Load so the form is already painted and the loading
    ''' message in the function panel can be seen.
    ''' </summary>
    Private Sub frmH0315MH_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        subFkey_Function()
        CntHP.mcntHP_Disp()
        Me.Refresh()
        'MData と MyTableの設定
        subInitDB()
    End Sub
    '==============================================================================================
    ''' <summary>
    ''' メソッド名 : 終了処理
    ''' </summary>
    ''' <remarks></remarks>
    '==============================================================================================
    Private Sub frmH0315MH_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Current staff number, staff level and last CSV path are copied into the shared settings
        ' object before psb共通終了 runs. Format with "0" writes the level as a plain integer, for
        ' example 3 becomes "3".
        gobjCommDB.Xml初期設定.Xml担当者 = glngIni担当者.ToString()
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        ' Shared shutdown processing of the common database object.
        gobjCommDB.psb共通終了()

        ' Closes the connection only when it was closed at load, as recorded in mIniCnnState.
        If mIniCnnState = Data.ConnectionState.Closed Then
            gobjCommDB.mcnnMate.Close()
        End If
    End Sub
    '==============================================================================================
    ''' <summary>
    ''' メソッド名 : Mdataの設定
    ''' </summary>
    ''' <remarks></remarks>
    '==============================================================================================
    Private Sub subInitDB()
        ' Error text returned by fncInitDB; empty means success.
        Dim strRtn As String
        ' Grid template used only when quantities carry two decimal places.
        Dim udtTemplate As Template_F0314F

        ' Status text shown while the masters load.
        CntFP.mcntFPstrMsg = " 初期情報を取得中・・・  しばらくお待ち下さい"
        CntFP.cntsubFP_Disp(5)
        CntFP.Refresh()
        ' Any non-empty return is shown as a warning and the application then ends.
        strRtn = fncInitDB()
        If strRtn <> "" Then
            MessageBox.Show(strRtn, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End If
        ' The caption follows gstrMakerSiire, so in supplier mode the code field is labelled with
        ' that text followed by "*：".
        lblMakerCD.Text = gstrMakerSiire & "*："

        ' set cbo店舗
        subMF_Index_Get_Tenpo(Nothing)
        ' set cbo担当者
        subMF_Index_Get_Tanto(Me.cboTanto)
        ' set cbo部門
        subMF_Index_Get_Bumon(Nothing)

        ' set cboメーカー
        If gstrMakerSiire = "仕入先" Then
            ' In supplier mode cboMaker is filled from the supplier list and the maker list is
            ' loaded without a combo; otherwise the reverse. cboMaker_SelectionChangeCommitted
            ' picks its table with the same test.
            subMF_Index_Get_Maker(Nothing)
            subMF_Index_Get_Siire(Me.cboMaker)
        Else
            subMF_Index_Get_Maker(Me.cboMaker)
            subMF_Index_Get_Siire(Nothing)
        End If
        ' Only when the rate is applied to the new sell price does the rate field get a tooltip
        ' describing that formula.
        If gbln掛率は新売価 Then
            ToolTip1.SetToolTip(Me.txt掛率, "新原価 = 新売価 × 掛率")
        End If

        ' Season names are loaded in every case; the color and size tables only when their
        ' name-type flag is False, matching subSet_MeisaiArray, which looks names up in those
        ' tables only in that case.
        subMF_Index_Get_その他名(gdtb季節, 3)

        If gblnColorNameType = False Then
            subMF_Index_Get_その他名(gdtbColor, 8)
        End If

        If gblnSizeNameType = False Then
            subMF_Index_Get_その他名(gdtbSIZE, 6)
        End If

        ' Outside ASP mode the stored printer name is checked and shown; in ASP mode both printer
        ' labels are hidden.
        If mblnModeASP = False Then
            lblPrinter.Text = fncCheckPrinter(mXml画面定義.XmlMyPrinter.Trim())
        Else
            lblPrinter.Visible = False
            lblPrnTitle.Visible = False
        End If


        ' Checks the current staff number without a password prompt. The loop repeats the check,
        ' which opens the staff search when the number is unknown, until the head panel holds a
        ' code above zero.
        Call subTANTO_Get(False)
        ' Seeds head panel slot 8 with the remembered staff number; subTANTO_OK rewrites it as
        ' five digits, for example 12 becomes "00012", which CLng still reads as 12.
        CntHP.mcntHP_NAME(8) = glngIni担当者.ToString()
        Do While CLng(CntHP.mcntHP_NAME(8)) <= 0
            Call subTANTO_Get(False)
        Loop

        ' Redraws the head panel with the staff code and name settled above.
        CntHP.mcntHP_Disp()

        ' Full reset for a new slip: per-field defaults, key panel enabled, function keys reset,
        ' grid emptied.
        sub画面初期化(False)
        ' Opens the key panel for entry once masters and staff are loaded.
        pnlKey.Enabled = True

        ' 数量を少数2桁対応の時、Templateを設定
        If gbln数量小数桁 Then
            udtTemplate = New Template_F0314F
            udtTemplate.KOSU.DecimalPlaces = 2
            udtTemplate.ZKOSU.DecimalPlaces = 2
            Me.mrsMeisai.Template = udtTemplate
        End If

        ' Validation is allowed again from this point.
        mblnChk_Cancel = False
        ' Entry starts on the processing date.
        Me.ActiveControl = txtSDate
        Me.Refresh()
    End Sub
    '==============================================================================================
    ''' <summary>
    ''' メソッド名 : ファンクションキー制御
    ''' </summary>
    ''' <remarks></remarks>
    '==============================================================================================
    Private Sub subFkey_Function()
        ' Index 0 is outside the copied range; keys 1..C_MAX_Fkey are pushed to the panel, which
        ' is then redrawn in its normal (non-shift) layout.
        Dim intI As Integer
        '------------------------------------------------------------------------------------------
        'public property    mblnFkeyUse() As Boolean        ' 使用可能Fkey
        For intI = 1 To C_MAX_Fkey
            ' The panel shows a key as usable exactly when this array says so.
            CntFP.mcntFPintF_FUNC(intI) = mblnFkeyUse(intI)
        Next intI
        ' Mode 1 draws the normal key layer; the Shift handlers switch between 1 and 2.
        CntFP.cntsubFP_Disp(1)
        '------------------------------------------------------------------------------------------
    End Sub
    '==============================================================================================
    ''' <summary>
    ''' メソッド名 : 画面初期化
    ''' </summary>
    ''' <param name="blnKeyInit">画面キー項目初期化要否</param>
    ''' <remarks></remarks>
    '==============================================================================================
    Private Sub sub画面初期化(ByVal blnKeyInit As Boolean)
        ' Raised while the fields are rewritten so no validation handler fires checks on
        ' half-reset data.
        mblnChk_Cancel = True

        '-----------------------------
        '画面キー項目初期化
        Call subInit_KeyControl(blnKeyInit)

        ' Clears the maker name and the three totals in every reset.
        lblMakerNM.Text = ""
        Me.lblTkosu.Text = "0"
        Me.lblTDkei.Text = "0"
        Me.lblTUkei.Text = "0"

        ' Only the False path resets controls, function keys, grid and detail array; True resets
        ' just the key fields and labels.
        If blnKeyInit = False Then
            With Me

                ' Re-enables the key panel and the fields that entry needs in case they were
                ' disabled.
                If Me.pnlKey.Enabled = False Then
                    Me.pnlKey.Enabled = True
                End If
                If Me.txtMaker.Enabled = False Then
                    Me.txtMaker.Enabled = True
                End If
                If Me.txtSDate.Enabled = False Then
                    Me.txtSDate.Enabled = True
                End If
                If Me.txtHinban.Enabled = False Then
                    Me.txtHinban.Enabled = True
                End If

            End With
            ' After a reset only exit, clear and the staff key are usable; F5 and F12 are enabled
            ' again once rows are added.
            mblnFkeyUse(C_Fkey_F1) = True                                   '< F1 > 終了ボタン
            mblnFkeyUse(C_Fkey_F3) = True                                   '< F3 > クリアボタン
            mblnFkeyUse(C_Fkey_F5) = False                                  '< F5 > 計算ボタン
            mblnFkeyUse(C_Fkey_F6) = False                                   '< F6 > 新規ボタン
            mblnFkeyUse(C_Fkey_F7) = False
            mblnFkeyUse(C_Fkey_F8) = False                                   '< F8 > 削除ボタン
            mblnFkeyUse(C_Fkey_F9) = False                                  '< F9 > 印刷ボタン
            mblnFkeyUse(C_Fkey_F11) = False                                 '< F11> 検索ボタン
            mblnFkeyUse(C_Fkey_F12) = False                                 '< F12> 実行ボタン
            mblnFkeyUse(F担当) = True                                  '< F1 >
            ' Reads as an assignment of a comparison: the settings key becomes True when
            ' mblnModeASP is False, and False in ASP mode.
            mblnFkeyUse(F設定) = mblnModeASP = False                                 '< F5 >

            ' Pushes the new key states to the panel.
            subFkey_Function()
            ' Drops every grid row when any exist.
            If 0 < Me.mrsMeisai.RowCount Then
                Me.mrsMeisai.RowCount = 0
            End If
            ' Discards all detail data. Grid row n maps to element n+1, so element 0 is never
            ' used; fncCheckSet_MrsValue and Disp_JanList grow the array as rows are added.
            ReDim gudtMeisai(C_SIZE_INIT)

        End If
        ' Validation is allowed again.
        mblnChk_Cancel = False
    End Sub

    ''' <summary>
    ''' Receives keys before the focused control because KeyPreview is set in subInit_HeadPanel.
    ''' </summary>
    Private Sub frmH0315MH_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            ' Holding Shift switches the function panel to its second layer (mode 2) until KeyUp
            ' restores mode 1.
            Case System.Windows.Forms.Keys.ShiftKey                 '< Shift > + <F1～F12>
                CntFP.cntsubFP_Disp(2)
            ' Converts the key code to a function-key number: Keys.F1 is 112, so F1 gives 1 and
            ' F12 gives 12.
            Case Keys.F1 To Keys.F24                                '< Ctrl> + <F1～F12>
                CntFP.cntFkey_Down_Chk(e.KeyCode - 111)
            ' Up moves focus backwards except from the grid and the processing date, the first
            ' field.
            Case System.Windows.Forms.Keys.Up
                If Me.ActiveControl IsNot Me.mrsMeisai AndAlso Me.ActiveControl IsNot Me.txtSDate Then
                    mblnFlgUpKey = True
                    Me.SelectNextControl(Me.ActiveControl, False, True, True, True)
                End If
                mblnFlgUpKey = False
            ' Down moves focus forwards except from the grid and the part number, the last field.
            Case System.Windows.Forms.Keys.Down
                If Me.ActiveControl IsNot Me.mrsMeisai AndAlso Me.ActiveControl IsNot Me.txtHinban Then
                    Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                End If
            ' PageUp and PageDown do nothing here.
            Case Keys.PageUp
                Return
            Case Keys.PageDown
                Return
        End Select
    End Sub

    ''' <summary>
    ''' Shift release restores the normal key layer.
    ''' </summary>
    Private Sub frmH0315MH_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.ShiftKey                 '< Shift > + < xxxx >
                ' Mode 1 is the normal layer shown by subFkey_Function.
                CntFP.cntsubFP_Disp(1)
        End Select
    End Sub
    '==============================================================================================
    ''' <summary>
    ''' イベントプロシージャー: ファンクションキーマウス制御
    ''' </summary>
    ''' <param name="e">  True: マウスPress状態
    '''                   Ffalse: マウスRelease状態 </param>
    ''' <param name="intI">CntFP.mintFP_Func(intI) = ｷｰ制御(intI)</param>
    ''' <remarks></remarks>
    '==============================================================================================
    Private Sub CntFP_cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer) Handles CntFP.cntFkey_Mouse
        ' Release lowers the cancel flag and restores the text box exit checks.
        If e = False Then                                           ' Release
            mblnChk_Cancel = False
            NnsTextBox.NnsTextBox.NnsExitCheckSh = True
        Else                                                        ' Press
            ' Pressing exit, clear or the staff key turns off the text box exit checks and raises
            ' the cancel flag, so a field holding bad input does not block the click.
            If C_Fkey_F1 = intI Or C_Fkey_F3 = intI Or F担当 = intI Then
                NnsTextBox.NnsTextBox.NnsExitCheckSh = False
                mblnChk_Cancel = True
            End If
        End If
    End Sub
    '==============================================================================================
    ''' <summary>
    ''' イベントプロシージャー:  ファンクションキー制御
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    '==============================================================================================
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down

        ' Dispatches function-key numbers; keys with empty cases do nothing when pressed.
        Select Case e
            Case C_Fkey_F1      '(0 + 1)終了ﾎﾞﾀﾝ処理
                ' Closing triggers FormClosed, which saves settings and may close the connection.
                Me.Close()
            Case C_Fkey_F3      '(2 + 1)中止ﾎﾞﾀﾝ処理
                ' Resets the screen for a new slip and clears the status message before returning
                ' focus to the configured first field.
                Call sub画面初期化(False)
                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)
                subSetFocus_KeyControl()
            Case C_Fkey_F5      'F5 売価の計算
                ' F5 recomputes only when rows exist; otherwise it does nothing.
                If Me.mrsMeisai.RowCount > 0 Then
                    CntFP.mcntFPstrMsg = " 新売価、新原価の再計算中・・・"
                    CntFP.cntsubFP_Disp(5)
                    CntFP.Refresh()

                    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

                    ' Rewrites new prices on every row from the discount and rate fields, then
                    ' refreshes the totals.
                    ReCompute()

                    CntFP.mcntFPstrMsg = ""
                    CntFP.cntsubFP_Disp(5)
                    CntFP.Refresh()

                    Me.Cursor = System.Windows.Forms.Cursors.Default

                    ' Focus returns to the grid so the recomputed prices can be edited.
                    Me.ActiveControl = Me.mrsMeisai
                End If
            Case C_Fkey_F6      'Fkｰ無効処理
            Case C_Fkey_F7      'Fkｰ無効処理
            Case C_Fkey_F8      'Fkｰ無効処理
            Case C_Fkey_F9      'Fkｰ無効処理
            Case C_Fkey_F11     'Fkｰ無効処理
            ' F12 path: fnc実行処理 validates and registers; only on success is printing offered and
            ' the screen reset. mblnDoubleAction is cleared afterwards whatever the outcome.
            Case C_Fkey_F12     '(11 + 1)ﾃﾞｰﾀの作成
                ' 2度押し対策
                If mblnDoubleAction Then
                    Exit Sub
                End If

                ' True means at least one slip was inserted and committed.
                If fnc実行処理() Then
                    Dim strSQL As String

                    If MessageBox.Show("伝票を印刷しますか？　", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.Yes Then
                        ' Print query built by fncMakeNowSQL; the result of fncPrint is not used.
                        strSQL = fncMakeNowSQL()
                        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                        If fncPrint(CntFP, strSQL) Then
                        End If

                        Me.Cursor = System.Windows.Forms.Cursors.Default

                        ' Resets the progress bar (mode 6) and clears the message.
                        CntFP.mcntFPintPbar(0) = 0
                        CntFP.cntsubFP_Disp(6)

                        CntFP.mcntFPstrMsg = ""
                        CntFP.cntsubFP_Disp(5)
                    End If
                    ' The reset follows success whether or not printing was chosen.
                    Call sub画面初期化(False)
                    ' Makes the next header GotFocus skip its guidance text once, so the
                    ' registered-slip count set by fnc実行処理 stays visible.
                    gblnFlgGuidMsg残す = True
                    subSetFocus_KeyControl()
                End If
                ' Lowered on success and failure alike, so F12 works again.
                mblnDoubleAction = False
            ' Opens the staff search; code -14 makes fnc検索ByMasterGet run the password-checked
            ' subTANTO_Get(True) on a selection.
            Case F担当            '<Shift> + <F1> 担当者
                mblnChk_Cancel = False
                Call fnc検索ByMasterGet(-14)              'TANTO
                CntFP.cntsubFP_Disp(1)
                subSetFocus_KeyControl()
            Case F印刷ｸﾘｱ            'Fkｰ無効処理
            Case F設定            'Fkｰ無効処理
        End Select
    End Sub
    '==============================================================================================
    ''' <summary>
    ''' 共通メソッド: 担当者チェック
    ''' </summary>
    ''' <param name="blnCheck"></param>
    ''' <remarks></remarks>
    '============================================================================================== 

    Private Sub subTANTO_Get(ByVal blnCheck As Boolean)

        ' Set by the staff master lookup.
        Dim blnFind As Boolean
        Dim lngTANTO As Long
        Dim strMsg As String

        ' Assumes failure until the staff member is accepted.
        mblnERR_On = True
        ' With the cancel flag raised nothing is checked; the panel is only redrawn.
        If mblnChk_Cancel = False Then
            ' 処理対象コードの設定
            lngTANTO = CLng(CntHP.mcntHP_NAME(8))

            ' 読み込みキー設定
            gobjTanto.mintKAISYA = gintIni会社
            ' Lookup key is company plus the code from head panel slot 8.
            gobjTanto.mlngCD = lngTANTO

            ' マスター読み込み
            blnFind = gobjTanto.fncTANTO_Check()
            ' blnCheck False accepts a found staff member at once; True asks for a password only
            ' when the staff record has a non-zero password.
            If blnFind = True Then
                If blnCheck = False Then
                    Call subTANTO_OK(lngTANTO)
                Else
                    If gobjTanto.mintPassWord = 0 Then
                        Call subTANTO_OK(lngTANTO)
                    Else
                        ' Password dialog; its entered value is compared with the staff record.
                        gobjPassWord.ShowDialog()
                        If gobjTanto.mintPassWord = gobjPassWord.mintPassWord Then
                            Call subTANTO_OK(lngTANTO)
                        Else
                            strMsg = "パスワードが違います。" & "担当者入力できません"
                            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            mblnERR_On = True
                            ' On a wrong password the previous staff number is restored and the
                            ' search reopens; a new selection there calls this method again, so
                            ' retries continue until one is accepted or the search is cancelled.
                            CntHP.mcntHP_NAME(8) = glngIni担当者.ToString()
                            Call fnc検索ByMasterGet(-14)              'TANTO
                        End If
                    End If
                End If
            Else
                ' Unknown code: slot 9 shows the not-registered text and the staff search opens.
                CntHP.mcntHP_NAME(9) = "担当者未登録"
                mblnERR_On = True
                Call fnc検索ByMasterGet(-14)              'TANTO
            End If
        End If
        ' Redraws the head panel in every case and lowers the cancel flag.
        CntHP.mcntHP_Disp()
        mblnChk_Cancel = False
    End Sub
    '==============================================================================================
    ''' <summary>
    ''' 共通メソッド: 担当者 画面表示処理
    ''' </summary>
    ''' <param name="lngTANTO"></param>
    ''' <remarks></remarks>
    '============================================================================================== 
    Private Sub subTANTO_OK(ByVal lngTANTO As Long)
        ' Stores the code as five digits, for example 7 becomes "00007", and the name in slot 9.
        CntHP.mcntHP_NAME(8) = Format(lngTANTO, "00000")
        CntHP.mcntHP_NAME(9) = gobjTanto.mstrTANTO_Name
        ' Updates the remembered staff number and level, which FormClosed writes back to the
        ' settings.
        glngIni担当者 = lngTANTO
        gintIni担当Level = gobjTanto.mintLevel
        ' Marks the lookup as succeeded.
        mblnERR_On = False
    End Sub
    '==============================================================================================
    ''' <summary>
    ''' メソッド名 : 登録実行処理
    ''' </summary>
    ''' <remarks></remarks>
    '==============================================================================================
    Private Function fnc実行処理() As Boolean
        ' Answer to the optional confirmation.
        Dim dlg戻り As DialogResult
        Dim intRtn As Integer = 0
        Dim strMsg As String = ""

        ' Nothing to register when the grid is empty.
        If Me.mrsMeisai.RowCount = 0 Then
            strMsg = "データが登録されていません。 処理を中止します。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        ' Header fields must be filled and their codes registered; the failing field already has
        ' focus.
        If fncCheck_HeddaKeyValue() = False Then Return False

        ' The confirmation appears only when gblnIni実行chk is set.
        If gblnIni実行chk Then
            strMsg = "処理を実行してもいよろしいですか？　"
            dlg戻り = MessageBox.Show(strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If dlg戻り = Windows.Forms.DialogResult.No Then Return False
        End If

        CntFP.mcntFPstrMsg = " 登録の実行中・・・"
        CntFP.cntsubFP_Disp(5)
        CntFP.Refresh()
        ' Raised before Execute so a repeated F12 during the insert returns at once.
        mblnDoubleAction = True
        '新規データの更新登録処理
        intRtn = Execute()
        ' Execute returns the slip count, for example 2 for rows from two stores and one supplier.
        ' It returns -1 when an insert fails, and 0 when every row is ticked for deletion; both
        ' take the failure branch.
        If intRtn > 0 Then
            strMsg = "伝票件数： " & intRtn.ToString() & "件 を新規登録しました。"
            CntFP.mcntFPstrMsg = strMsg
            CntFP.cntsubFP_Disp(5)
            Return True
        Else
            strMsg = "データの登録に失敗しました。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            CntFP.mcntFPstrMsg = ""
            CntFP.cntsubFP_Disp(5)
            CntFP.Refresh()
            Return False
        End If
    End Function

    ''' <summary>
    ''' Adds each *.mllay file name in the top folder to lst, prefixed with two spaces. Cell
    ''' validation trims the name and reads its leading number with Val, so "  5.mllay" counts as
    ''' label code 5.
    ''' </summary>
    Private Sub SetLayoutFiles(ByVal strDirLabel As String, lst As List(Of String))

        Dim F As IO.FileInfo
        Dim strFileName As String

        ' A missing folder leaves the list unchanged.
        If My.Computer.FileSystem.DirectoryExists(strDirLabel) = False Then
            Exit Sub
        End If

        Dim strExtName() = {"*.mllay"}
        For Each strFileName In My.Computer.FileSystem.GetFiles(strDirLabel, FileIO.SearchOption.SearchTopLevelOnly _
                                                                , strExtName)
            F = My.Computer.FileSystem.GetFileInfo(strFileName)
            lst.Add("  " + F.Name)
        Next
    End Sub
#End Region

#Region " SubSystem "
    '==============================================================================================
    ''' <summary>
    ''' メソッド名 : Headパネルの設定
    ''' </summary>
    ''' <remarks></remarks>
    '==============================================================================================
    Private Sub subInit_HeadPanel()
        ' Head panel slots 0 to 8 hold title, program id, version, store, terminal and staff; slot
        ' 9 receives the staff name later.
        With Me.CntHP
            .mcntHP_Init()
            .mcntHP_NAME(0) = mXml画面定義.XmlTitle         'ﾀｲﾄﾙ
            .mcntHP_NAME(1) = gstrPGMID
            .mcntHP_NAME(2) = "Ver " & Me.ProductVersion
            .mcntHP_NAME(3) = "店舗番号:"
            .mcntHP_NAME(4) = gintIni店舗.ToString()
            .mcntHP_NAME(5) = "端末番号:"
            .mcntHP_NAME(6) = gintIni端末.ToString()
            .mcntHP_NAME(7) = "担当者:"
            .mcntHP_NAME(8) = glngIni担当者.ToString()

        End With

        ' Fixed, centered window without control box; KeyPreview is required by the form-level key
        ' handlers.
        With Me
            .MaximizeBox = False
            .MinimizeBox = False
            .ControlBox = False
            .StartPosition = FormStartPosition.CenterScreen
            .KeyPreview = True
            .Text = " "
            .lblPrnTitle.BorderStyle = BorderStyle.None
            .lblPrinter.BorderStyle = BorderStyle.None
            .lbl処理区分.BorderStyle = BorderStyle.None
        End With
        '----------------------------------------------------
        'キー入力項目のセット Tag（）
        '----------------------------------------------------
        With Me
            ' Each key field's Tag holds its KeyCtrl value, which HeddaControl_GotFocus uses to
            ' find its guidance text; mctrlKey maps the same values back to the controls.
            .txtSDate.Tag = KeyCtrl.処理日付
            .txtTanto.Tag = KeyCtrl.担当者
            .txtBiko.Tag = KeyCtrl.備考
            .txt値引率.Tag = KeyCtrl.値引率
            .txt掛率.Tag = KeyCtrl.掛率
            .txtMaker.Tag = KeyCtrl.メーカー
            .txtHinban.Tag = KeyCtrl.品番

            ' KeyName Setting
            Me.mctrlKey(KeyCtrl.処理日付) = .txtSDate
            ' The KeyCtrl range loops elsewhere read these entries.
            Me.mctrlKey(KeyCtrl.担当者) = .txtTanto
            Me.mctrlKey(KeyCtrl.備考) = .txtBiko
            Me.mctrlKey(KeyCtrl.値引率) = .txt値引率
            Me.mctrlKey(KeyCtrl.掛率) = .txt掛率
            Me.mctrlKey(KeyCtrl.メーカー) = .txtMaker
            Me.mctrlKey(KeyCtrl.品番) = .txtHinban
        End With

        'キーまたは項目の色とフォーカス制御
        BackColor = gcolB新規
        ' Form and panels take the new-entry colors.
        pnlKey.BackColor = gcolB新規
        pnlTAIL.BackColor = gcolB新規

        '画面目的 = 新規, 変更, 参照, 削除
        lbl処理区分.Text = gstr新規処理
        ' The mode label shows the new-entry text in its color.
        lbl処理区分.ForeColor = gcolF新規

        lbl処理区分.Text = gstr新規処理
    End Sub
    '==============================================================================================
    ''' <summary>
    ''' メソッド名 : Functionキーパネルの設定
    ''' </summary>
    ''' <param name="blnFkeyUse"></param>
    ''' <remarks></remarks>
    '==============================================================================================
    Private Sub subInit_FuncPanel(ByRef blnFkeyUse() As Boolean)
        ' Defines label, caption, colors and initial enabled state for each normal key and the
        ' shift-layer keys, then copies the enabled states into blnFkeyUse (mblnFkeyUse at the
        ' call site).
        Dim intI As Integer

        With CntFP
            .mcntFP_Init()                                          ' Function ｷｰ

            ' Index 0 is set here but is outside the range copied back.
            .mcntFPintF_FUNC(0) = True
            ' At start only exit, the staff key and settings are usable; sub画面初期化 later turns
            ' clear on.
            .mcntFPintF_FUNC(C_Fkey_F1) = True                      '< F1 > 終了処理
            .mcntFPstrL_NAME(C_Fkey_F1) = "F1"
            .mcntFPstrB_NAME(C_Fkey_F1) = "終了"
            .mcntFPcolBColor(C_Fkey_F1) = Color.LightCoral
            .mcntFPcolFColor(C_Fkey_F1) = Color.Black

            .mcntFPintF_FUNC(C_Fkey_F3) = False                     '< F3 > 中止処理
            .mcntFPstrL_NAME(C_Fkey_F3) = "F3"
            .mcntFPstrB_NAME(C_Fkey_F3) = "中止"
            .mcntFPcolBColor(C_Fkey_F3) = Color.LightPink
            .mcntFPcolFColor(C_Fkey_F3) = Color.Red

            .mcntFPintF_FUNC(C_Fkey_F5) = False                     '< F5 > 計算
            .mcntFPstrL_NAME(C_Fkey_F5) = "F5"
            .mcntFPstrB_NAME(C_Fkey_F5) = "売価計算"
            .mcntFPcolBColor(C_Fkey_F5) = gcolBフリー
            .mcntFPcolFColor(C_Fkey_F5) = gcolFフリー

            .mcntFPintF_FUNC(C_Fkey_F6) = False                    '< F6 > 新規
            .mcntFPstrL_NAME(C_Fkey_F6) = "F6"
            .mcntFPstrB_NAME(C_Fkey_F6) = "新規"
            .mcntFPcolBColor(C_Fkey_F6) = gcolB新規
            .mcntFPcolFColor(C_Fkey_F6) = gcolF新規

            .mcntFPintF_FUNC(C_Fkey_F7) = False                    '< F7 > 変更
            .mcntFPstrL_NAME(C_Fkey_F7) = "F7"
            .mcntFPstrB_NAME(C_Fkey_F7) = "変更"
            .mcntFPcolBColor(C_Fkey_F7) = gcolB変更
            .mcntFPcolFColor(C_Fkey_F7) = gcolF変更

            .mcntFPintF_FUNC(C_Fkey_F8) = False                    '< F8 > 削除
            .mcntFPstrL_NAME(C_Fkey_F8) = "F8"
            .mcntFPstrB_NAME(C_Fkey_F8) = "削除"
            .mcntFPcolBColor(C_Fkey_F8) = gcolB削除
            .mcntFPcolFColor(C_Fkey_F8) = gcolF削除

            .mcntFPintF_FUNC(C_Fkey_F9) = False                   '< F9 > 印刷
            .mcntFPstrL_NAME(C_Fkey_F9) = "F9"
            .mcntFPstrB_NAME(C_Fkey_F9) = "印刷"
            .mcntFPcolBColor(C_Fkey_F9) = gcolB印字
            .mcntFPcolFColor(C_Fkey_F9) = gcolF印字

            .mcntFPintF_FUNC(C_Fkey_F11) = False                    '< F11 > 検索処理
            .mcntFPstrL_NAME(C_Fkey_F11) = "F11"
            .mcntFPstrB_NAME(C_Fkey_F11) = "検索"
            .mcntFPcolBColor(C_Fkey_F11) = Color.LightGray
            .mcntFPcolFColor(C_Fkey_F11) = Color.Black

            .mcntFPintF_FUNC(C_Fkey_F12) = False                   '< F12> 実行
            .mcntFPstrL_NAME(C_Fkey_F12) = "F12"
            .mcntFPstrB_NAME(C_Fkey_F12) = "実行"
            .mcntFPcolBColor(C_Fkey_F12) = Color.WhiteSmoke
            .mcntFPcolFColor(C_Fkey_F12) = Color.DarkGreen

            '---- Shift
            .mcntFPintF_FUNC(F担当) = True
            .mcntFPstrL_NAME(F担当) = "F1 "
            .mcntFPstrB_NAME(F担当) = "担当者"
            .mcntFPcolBColor(F担当) = Color.LightGray
            .mcntFPcolFColor(F担当) = Color.Black

            .mcntFPintF_FUNC(F印刷ｸﾘｱ) = False              'Disabled
            .mcntFPstrL_NAME(F印刷ｸﾘｱ) = "F3 "
            .mcntFPstrB_NAME(F印刷ｸﾘｱ) = "印刷ｸﾘｱ"
            .mcntFPcolBColor(F印刷ｸﾘｱ) = Color.LightPink
            .mcntFPcolFColor(F印刷ｸﾘｱ) = Color.Red

            .mcntFPintF_FUNC(F設定) = True
            .mcntFPstrL_NAME(F設定) = "F5 "
            .mcntFPstrB_NAME(F設定) = "設定"
            .mcntFPcolBColor(F設定) = Color.LightGray
            .mcntFPcolFColor(F設定) = Color.Black

            ' Copies the enabled flags for keys 1..C_MAX_Fkey into the caller's array.
            For intI = 1 To C_MAX_Fkey
                blnFkeyUse(intI) = .mcntFPintF_FUNC(intI)
            Next intI
        End With
    End Sub
    '==============================================================================================
    ''' <summary>
    ''' MultiRowのプロパティーを設定する
    ''' </summary>
    ''' <remarks></remarks>
    '==============================================================================================
    Private Sub subSet_MrsPropaty()

        ' Both gradient stops use the same color, so alternating rows show one flat tint.
        With Me.mrsMeisai
            .AlternatingRowsDefaultCellStyle.GradientColors = New System.Drawing.Color() {System.Drawing.Color.FromArgb(192, 255, 255), System.Drawing.Color.FromArgb(192, 255, 255)}
            .AlternatingRowsDefaultCellStyle.GradientDirection = GrapeCity.Win.MultiRow.GradientDirection.Backward
            .AlternatingRowsDefaultCellStyle.GradientStyle = GrapeCity.Win.MultiRow.GradientStyle.Horizontal
            ' Enter moves to the next cell instead of the next row.
            .ShortcutKeyManager.Register(GrapeCity.Win.MultiRow.SelectionActions.MoveToNextCell, Keys.Enter)
            ' Editing starts on a keystroke or a shortcut key.
            .EditMode = GrapeCity.Win.MultiRow.EditMode.EditOnKeystrokeOrShortcutKey
            ' Rows come only from Disp_JanList; the user cannot add blank rows.
            .AllowUserToAddRows = False

        End With

    End Sub
    '==============================================================================================
    ''' <summary>
    ''' メソッド名 : XML 情報の設定
    ''' </summary>
    ''' <remarks></remarks>
    '==============================================================================================
    Private Sub subXml_画面定義_Read()
        ' Path is the application folder joined to the relative INI path in C_FILE_MyXML.
        Dim strXmlFile As String = gstrAPL_PATH & C_FILE_MyXML
        Dim reader As System.Xml.Serialization.XmlSerializer
        Dim sr As System.IO.StreamReader

        ' Serializer for the XmlData structure; the stream reads with the system's default ANSI
        ' encoding.
        reader = New System.Xml.Serialization.XmlSerializer(GetType(XmlData))
        sr = New System.IO.StreamReader(strXmlFile, System.Text.Encoding.Default)

        ' Any failure while deserializing, splitting the field records or applying them to the
        ' screen shows one message and ends the application.
        Try
            '読み込んで逆シリアル化する
            mXml画面定義 = CType(reader.Deserialize(sr), XmlData)
            '閉じる
            sr.Close()

            ' Splits the field records into gudt項目Data and then applies them to labels and
            ' controls, in that order.
            Call subXml_to_項目Data()
            Call sub画面項目セット処理()
        Catch ex As Exception
            'Fileを閉じる
            sr.Close()

            Dim strMsg As String
            strMsg = "運用設定情報の取得エラー" & vbCrLf & "プログラムを終了します"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End Try
    End Sub
    '==============================================================================================
    ''' <summary>
    ''' メソッド名 : XmlData を 各項目クラスにセット
    ''' </summary>
    ''' <remarks></remarks>
    '==============================================================================================
    Private Sub subXml_to_項目Data()

        ' Holds the parts of one comma-separated field record.
        Dim stra() As String

        ' Slots 0 and 1 take the title and printer name; each key field goes to the slot equal to
        ' its KeyCtrl value.
        gudt項目Data(0).strName = mXml画面定義.XmlTitle                         ' ｶｽﾀﾑ

        gudt項目Data(1).strName = mXml画面定義.XmlMyPrinter                     ' ﾌﾟﾘﾝﾀｰ名称 

        ' A record must split into at least nine parts, in the order name, level, init, tab index,
        ' tab stop, focus, initial value, memo 1, memo 2.
        stra = Split(mXml画面定義.Xml処理日付, ",")                          ' 処理日付
        sub各項目定義変換処理(stra, KeyCtrl.処理日付)

        stra = Split(mXml画面定義.Xml担当者, ",")                          ' 担当者
        sub各項目定義変換処理(stra, KeyCtrl.担当者)

        stra = Split(mXml画面定義.Xml備考, ",")                          ' 備考
        sub各項目定義変換処理(stra, KeyCtrl.備考)

        stra = Split(mXml画面定義.Xml値引率, ",")                          ' 値引率
        sub各項目定義変換処理(stra, KeyCtrl.値引率)

        stra = Split(mXml画面定義.Xml掛率, ",")                     ' 掛率
        sub各項目定義変換処理(stra, KeyCtrl.掛率)

        stra = Split(mXml画面定義.Xmlメーカー, ",")                     ' メーカー
        sub各項目定義変換処理(stra, KeyCtrl.メーカー)

        stra = Split(mXml画面定義.Xml品番, ",")                     ' 品番
        sub各項目定義変換処理(stra, KeyCtrl.品番)

    End Sub

    ''' <summary>
    ''' Fewer than nine parts raise an index error and a non-numeric level, init, index, tab stop or
    ''' focus raises a conversion error; both end in the caller's error message. Memo 1 is trimmed
    ''' on both sides, memo 2 only at the end.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With gudt項目Data(intI)
            .strName = strData(0)
            .intLevel = CInt(strData(1))
            .intInit = CInt(strData(2))
            .intIndex = CInt(strData(3))
            .intTabStop = CInt(strData(4))
            .intFocus = CInt(strData(5))
            .strNewSet = strData(6).Trim()
            .strMemo1 = strData(7).Trim().TrimEnd()
            .strMemo2 = strData(8).TrimEnd()
        End With
    End Sub
    '==============================================================================================
    ''' <summary>
    ''' メソッド名 : 項目定義(Xml)情報をもとに画面事の項目の内容を設定
    ''' </summary>
    ''' <remarks></remarks>
    '==============================================================================================
    Private Sub sub画面項目セット処理()

        ' Each field's label, input and optional comment label follow its definition. lblPersent
        ' is shared by the discount and rate fields, so its visibility follows the rate's level,
        ' whose call runs last.
        With Me
            subSet画面項目属性(KeyCtrl.処理日付, .lblSDate, .txtSDate)
            subSet画面項目属性(KeyCtrl.担当者, .lblTantoCD, .txtTanto, .lblTantoNM)
            subSet画面項目属性(KeyCtrl.備考, .lblBiko, .txtBiko)
            subSet画面項目属性(KeyCtrl.値引率, .lbl値引率CD, .txt値引率, .lblPersent)
            subSet画面項目属性(KeyCtrl.掛率, .lbl掛率CD, .txt掛率, .lblPersent)
            subSet画面項目属性(KeyCtrl.メーカー, .lblMakerCD, .txtMaker, Me.lblMakerNM)
            subSet画面項目属性(KeyCtrl.品番, .lblHinbanCD, .txtHinban)
        End With
    End Sub
    '==============================================================================================
    ''' <summary>
    ''' メソッド名 : 項目定義(Xml)情報をもとに画面事の項目の内容を設定
    ''' </summary>
    ''' <remarks></remarks>
    '==============================================================================================
    Private Sub subSet画面項目属性(ByVal intI As Integer, ByVal lbl項目名 As System.Windows.Forms.Label _
                                     , ByVal NnsTxt As Control, Optional ByVal lblコメント As System.Windows.Forms.Label = Nothing)

        ' Everything is hidden first and shown again only for a level above 0.
        If lbl項目名 IsNot Nothing Then lbl項目名.Visible = False
        NnsTxt.Visible = False
        If lblコメント IsNot Nothing Then lblコメント.Visible = False

        With gudt項目Data(intI)
            If .intLevel > 0 Then                                  'Level(0:無効, 1:有効)
                If lbl項目名 IsNot Nothing Then lbl項目名.Visible = True
                NnsTxt.Visible = True
                If lbl項目名 IsNot Nothing Then lbl項目名.Text = Trim(.strName)         'Name設定
                ' Tab order comes from the definition; any non-zero tab-stop value enables the tab
                ' stop.
                NnsTxt.TabIndex = .intIndex                         'Tab-Index
                NnsTxt.TabStop = CBool(.intTabStop)

                If lblコメント IsNot Nothing Then lblコメント.Visible = True

            End If
        End With
    End Sub

    ''' <summary>
    ''' Builds the columns that MakeSortData fills and Execute reads by name, so a column renamed
    ''' here must be renamed in both. Numeric columns default to 0 and text columns to an empty
    ''' string.
    ''' </summary>
    Private Sub CreateTableForSort()

        With gdtbSort

            .Columns.Add("JAN", GetType(Long))
            .Columns("JAN").DefaultValue = 0
            .Columns.Add("BUMON", GetType(Integer))
            .Columns("BUMON").DefaultValue = 0
            .Columns.Add("SIIRE", GetType(Integer))
            .Columns("SIIRE").DefaultValue = 0
            .Columns.Add("MAKER", GetType(Integer))
            .Columns("MAKER").DefaultValue = 0
            .Columns.Add("HINBAN", GetType(String))
            .Columns("HINBAN").DefaultValue = ""
            .Columns.Add("COLOR", GetType(String))
            .Columns("COLOR").DefaultValue = ""
            .Columns.Add("SSIZE", GetType(String))
            .Columns("SSIZE").DefaultValue = ""
            .Columns.Add("JAN_NM", GetType(String))
            .Columns("JAN_NM").DefaultValue = ""

            .Columns.Add("COLONO", GetType(Integer))
            .Columns("COLONO").DefaultValue = 0
            .Columns.Add("SIZENO", GetType(Integer))
            .Columns("SIZENO").DefaultValue = 0
            .Columns.Add("KISETU", GetType(Integer))
            .Columns("KISETU").DefaultValue = 0
            .Columns.Add("KOSU", GetType(Decimal))
            .Columns("KOSU").DefaultValue = 0
            .Columns.Add("WARI", GetType(Decimal))
            .Columns("WARI").DefaultValue = 0
            .Columns.Add("DKIN_O", GetType(Decimal))
            .Columns("DKIN_O").DefaultValue = 0
            .Columns.Add("DKINS_O", GetType(Decimal))
            .Columns("DKINS_O").DefaultValue = 0
            .Columns.Add("DKIN_N", GetType(Decimal))
            .Columns("DKIN_N").DefaultValue = 0
            .Columns.Add("DKINS_N", GetType(Decimal))
            .Columns("DKINS_N").DefaultValue = 0

            .Columns.Add("UKIN_O", GetType(Decimal))
            .Columns("UKIN_O").DefaultValue = 0
            .Columns.Add("UKINS_O", GetType(Decimal))
            .Columns("UKINS_O").DefaultValue = 0
            .Columns.Add("UKIN_N", GetType(Decimal))
            .Columns("UKIN_N").DefaultValue = 0
            .Columns.Add("UKINS_N", GetType(Decimal))
            .Columns("UKINS_N").DefaultValue = 0
            .Columns.Add("DKIN_S", GetType(Decimal))
            .Columns("DKIN_S").DefaultValue = 0
            .Columns.Add("UKIN_S", GetType(Decimal))
            .Columns("UKIN_S").DefaultValue = 0

            .Columns.Add("SUKIN", GetType(Decimal))
            .Columns("SUKIN").DefaultValue = 0
            .Columns.Add("ITAK", GetType(Integer))
            .Columns("ITAK").DefaultValue = 0
            .Columns.Add("TOKUBAI", GetType(Integer))
            .Columns("TOKUBAI").DefaultValue = 0
            .Columns.Add("TENPO", GetType(Integer))
            .Columns("TENPO").DefaultValue = 0
            .Columns.Add("TAG", GetType(Integer))
            .Columns("TAG").DefaultValue = 0
            .Columns.Add("MAISU", GetType(Integer))
            .Columns("MAISU").DefaultValue = 0

        End With
    End Sub
#End Region

#Region "Control Event"

    ''' <summary>
    ''' Enter on the part number runs the product lookup while the grid holds fewer rows than
    ''' gintMAX仕入伝票行; at that count a warning appears instead.
    ''' </summary>
    Private Sub txtHinban_KeyDown(sender As Object, e As KeyEventArgs) Handles txtHinban.KeyDown
        ''Enter
        If e.KeyCode = Keys.Enter Then
            If Me.mrsMeisai.RowCount < gintMAX仕入伝票行 Then
                Call GetJanListFromMakerHinban()
            Else
                Dim strMsg As String
                strMsg = "登録は最大 " & gintMAX仕入伝票行 & "行までです。  追加出来ません。"
                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the maker or supplier name for the typed code, choosing the table by gstrMakerSiire.
    ''' </summary>
    Private Sub txtMaker_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaker.Validated
        If gstrMakerSiire = "仕入先" Then
            Me.lblMakerNM.Text = fncGetNM_MyTable(gdtbSIIRE, fncCheck_CInt(Me.txtMaker.Text))
        Else
            Me.lblMakerNM.Text = fncGetNM_MyTable(gdtbMAKER, fncCheck_CInt(Me.txtMaker.Text))
        End If

        Me.lblMakerNM.Refresh()
    End Sub

    ''' <summary>
    ''' Shows the staff name for the typed code.
    ''' </summary>
    Private Sub txtTanto_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTanto.Validated
        Me.lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(Me.txtTanto.Text))
        Me.lblTantoNM.Refresh()
    End Sub

    ''' <summary>
    ''' Returns focus to the date when it falls outside the unlocked range.
    ''' </summary>
    Private Sub txtSDate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSDate.Validated
        If CheckLockSDate() Then
            Me.txtSDate.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the date must be rejected: only if it is not empty, the lock is active
    ''' (gintLockDate above 0 and the override flag off), the cancel flag is down, and the date lies
    ''' before gstrUnLockFrom or after gstrUnLockTo. All three values are compared as integers via
    ''' fncCheck_CInt.
    ''' </summary>
    Private Function CheckLockSDate() As Boolean
        Dim strMsg As String
        Dim strFromTo(4) As String
        If Me.txtSDate.Text = "" Then Return False
        If gblnEnableLockDate_SDate = False And gintLockDate > 0 AndAlso mblnChk_Cancel = False _
            Then
            If fncCheck_CInt(txtSDate.Text) < fncCheck_CInt(gstrUnLockFrom) _
            Or fncCheck_CInt(txtSDate.Text) > fncCheck_CInt(gstrUnLockTo) Then
                strFromTo(0) = "仕入ロック日 "
                strFromTo(1) = gstrUnLockFrom
                strFromTo(2) = "～"
                strFromTo(3) = gstrUnLockTo
                strFromTo(4) = "以外は入力出来ません"
                ' Message joins the prefix, both range ends and the closing text.
                strMsg = String.Concat(strFromTo)
                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Looks up a code field's name in dtb. Returns 0 when skipped (cancel flag, field error value
    ''' or empty text), 1 when found, and -1 when the lookup answers "未登録"; strNM changes only on 1.
    ''' With bln未登録_許可 an unknown code is accepted without refocusing.
    ''' </summary>
    Private Function fncGetNM(ByVal bln未登録_許可 As Boolean, ByVal sender As Object, ByRef strNM As String, ByVal dtb As DataTable) As Integer
        Dim NnsTxt As NnsTextBox.NnsTextBox
        Dim strCD_OLD As Object
        Dim strNM_Rtn As String = "" '<=処理SUB内で変更の可能性あり
        Dim intRtn As Integer = 0 '<= 0:変更なし, 1:正常変更有, -1:入力エラー

        NnsTxt = CType(sender, NnsTextBox.NnsTextBox)
        mblnERR_On = True
        ' Nothing is checked while cancelling or when the control already flags an invalid value.
        If mblnChk_Cancel Or NnsTxt.NnsErrValue Then
        ElseIf NnsTxt.Text = "" Then
            NnsTxt.Focus()
            mblnERR_On = True
        Else
            strCD_OLD = NnsTxt.Text
            strNM_Rtn = fncGetNM_MyTable(dtb, strCD_OLD)
            If strNM_Rtn <> "未登録" Then
                NnsTxt.Text = strCD_OLD.ToString()
                mblnERR_On = False
                strNM = strNM_Rtn
                intRtn = 1                                           'データの変更
            Else
                intRtn = -1                                           '入力エラー
                If bln未登録_許可 Then
                    mblnERR_On = False
                Else
                    NnsTxt.SelectAll()
                    NnsTxt.Focus()
                    mblnERR_On = True
                End If
            End If
        End If
        mblnChk_Cancel = False
        Return intRtn 'return fncGetNM
    End Function

    ''' <summary>
    ''' Writes defaults into each key field whose init flag is above 0, or into all when bln初期化 is
    ''' True. Staff takes the remembered staff number and name, the date either stays blank or gets
    ''' today, and the other fields take their configured initial value.
    ''' </summary>
    Private Sub subInit_KeyControl(ByVal bln初期化 As Boolean)
        Dim intI As Integer

        For intI = KeyCtrl.処理日付 To KeyCtrl.品番
            If gudt項目Data(intI).intInit > 0 Or bln初期化 = True Then
                mblnChk_Cancel = True
                Select Case intI
                    Case KeyCtrl.担当者
                        mctrlKey(intI).Text = glngIni担当者.ToString()
                        Me.lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, glngIni担当者)
                    Case KeyCtrl.値引率
                        mctrlKey(intI).Text = gudt項目Data(intI).strNewSet
                    Case KeyCtrl.処理日付
                        ' A configured initial value of "1" gives today's date as yyyy/MM/dd; a
                        ' value that converts to 0 leaves the date empty.
                        If fncCheck_CInt(gudt項目Data(intI).strNewSet) = 0 Then
                            mctrlKey(intI).Text = ""
                        Else
                            mctrlKey(intI).Text = Format(Today, "yyyy/MM/dd")
                        End If
                    Case Else
                        mctrlKey(intI).Text = gudt項目Data(intI).strNewSet
                End Select
            End If
        Next intI
        mblnChk_Cancel = False
    End Sub

    ''' <summary>
    ''' Focuses the first key field, in KeyCtrl order, whose focus flag is above 0, falling back to
    ''' the memo field. The cancel flag is raised meanwhile so the Validated check of the field
    ''' being left does not block the move.
    ''' </summary>
    Private Sub subSetFocus_KeyControl()
        Dim intI As Integer

        mblnChk_Cancel = True
        For intI = KeyCtrl.処理日付 To KeyCtrl.品番
            If gudt項目Data(intI).intFocus > 0 Then
                mctrlKey(intI).Focus()
                mblnChk_Cancel = False
                Exit Sub
            End If
        Next intI
        '無ければ備考
        mctrlKey(KeyCtrl.備考).Focus()
        mblnChk_Cancel = False
    End Sub

    ''' <summary>
    ''' First pass stops at the first empty required field in KeyCtrl order; the memo field is
    ''' optional and an empty discount or rate field does not stop the loop. Second pass checks that
    ''' the maker or supplier code and then the staff code exist in their masters.
    ''' </summary>
    Private Function fncCheck_HeddaKeyValue() As Boolean
        Dim intI As Integer
        Dim strINP As String = ""

        For intI = KeyCtrl.処理日付 To KeyCtrl.品番
            If intI = KeyCtrl.備考 Then Continue For
            If mctrlKey(intI).Text = "" Then
                Select Case intI
                    Case KeyCtrl.メーカー
                        strINP = "メーカーの入力がありません"
                    Case KeyCtrl.品番
                        strINP = "品番の入力がありません"
                    Case KeyCtrl.担当者
                        strINP = "担当者の入力がありません"
                    Case KeyCtrl.値引率, KeyCtrl.掛率
                        Continue For                    'ひとつでもあればOK
                    Case KeyCtrl.処理日付
                        strINP = "処理日の入力がありません"
                End Select
                Exit For
            End If
        Next intI

        If strINP <> "" Then
            MessageBox.Show(strINP, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' intI still holds the index where the loop exited, so focus lands on the empty field.
            mctrlKey(intI).Focus()
            Return False
        End If

        ' The code text is converted with CInt, so the first pass must already have ruled out an
        ' empty field.
        If gstrMakerSiire = "仕入先" Then
            If "未登録" = fncGetNM_MyTable(gdtbSIIRE, CInt(Me.txtMaker.Text)) Then
                strINP = "仕入先の登録がありません"
                intI = KeyCtrl.メーカー
            End If
        Else
            If "未登録" = fncGetNM_MyTable(gdtbMAKER, CInt(Me.txtMaker.Text)) Then
                strINP = "メーカーの登録がありません"
                intI = KeyCtrl.メーカー
            End If
        End If

        ' Staff is checked only when the maker or supplier code passed.
        If strINP = "" AndAlso "未登録" = fncGetNM_MyTable(gdtbTANTO, CInt(Me.txtTanto.Text)) Then
            strINP = "担当者番号の登録がありません"
            intI = KeyCtrl.担当者
        End If

        If strINP <> "" Then
            MessageBox.Show(strINP, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            mctrlKey(intI).Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Shows memo 1 of the focused header field, found through its Tag. Right after a successful
    ''' registration one GotFocus is skipped so the count message remains.
    ''' </summary>
    Private Sub HeddaControl_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles txtSDate.GotFocus, txt掛率.GotFocus, txt値引率.GotFocus, txtTanto.GotFocus, _
            txtMaker.GotFocus, txtHinban.GotFocus, txtBiko.GotFocus

        ' キーコントロール群のメモ１(フォーカス時のメモ)をセット
        If gblnFlgGuidMsg残す Then
            gblnFlgGuidMsg残す = False
            Exit Sub
        End If

        Dim intCtlNo As Integer

        intCtlNo = CInt(CType(sender, Control).Tag)
        CntFP.mcntFPstrMsg = gudt項目Data(intCtlNo).strMemo1
        CntFP.cntsubFP_Disp(5)
    End Sub

    ''' <summary>
    ''' Home opens the master search: supplier master (8) in supplier mode, maker master (9)
    ''' otherwise. A positive master code makes fnc検索ByMasterGet move focus forward after a
    ''' selection; on cancel the name label is rebuilt from the current code.
    ''' </summary>
    Private Sub txtMaker_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMaker.KeyDown
        Dim lngRtn As Long
        Dim intMaster As Integer

        Select Case e.KeyCode

            Case System.Windows.Forms.Keys.Home
                intMaster = 9           'メーカーMaster参照
                If gstrMakerSiire = "仕入先" Then
                    intMaster = 8           '仕入先Master参照
                End If
                lngRtn = fnc検索ByMasterGet(intMaster, Me.lblMakerNM)
                If lngRtn > -1 Then
                    Me.txtMaker.Text = lngRtn.ToString()
                Else
                    If gstrMakerSiire = "仕入先" Then
                        Me.lblMakerNM.Text = fncGetNM_MyTable(gdtbSIIRE, fncCheck_CInt(Me.txtMaker.Text))
                    Else
                        Me.lblMakerNM.Text = fncGetNM_MyTable(gdtbMAKER, fncCheck_CInt(Me.txtMaker.Text))
                    End If
                End If
        End Select
        Me.lblMakerNM.Refresh()
    End Sub

    ''' <summary>
    ''' Also handles clicks on the code label. Works only while the code field is enabled; after a
    ''' selection focus goes to the staff field, after a cancel back to the code field.
    ''' </summary>
    Private Sub txtMaker_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMakerCD.Click, txtMaker.DoubleClick
        Dim lngRtn As Long
        Dim intMaster As Integer

        intMaster = 9           'メーカーMaster参照
        If txtMaker.Enabled Then
            If gstrMakerSiire = "仕入先" Then
                intMaster = 8           '仕入先Master参照
            End If
            lngRtn = fnc検索ByMasterGet(intMaster, Me.lblMakerNM)
            If lngRtn > -1 Then
                Me.txtMaker.Text = lngRtn.ToString()
                Me.txtTanto.Focus()
            Else
                If gstrMakerSiire = "仕入先" Then
                    Me.lblMakerNM.Text = fncGetNM_MyTable(gdtbSIIRE, fncCheck_CInt(Me.txtMaker.Text))
                Else
                    Me.lblMakerNM.Text = fncGetNM_MyTable(gdtbMAKER, fncCheck_CInt(Me.txtMaker.Text))
                End If
                Me.txtMaker.Focus()
            End If
            Me.lblMakerNM.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Home opens the staff search with a positive code (14), which only fills this field; the
    ''' negative -14 used by the staff key also changes the logged-in staff member.
    ''' </summary>
    Private Sub txtTanto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTanto.KeyDown
        Dim lngRtn As Long
        Dim intMaster As Integer

        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Home
                intMaster = 14           'TANTOMaster参照
                lngRtn = fnc検索ByMasterGet(intMaster, Me.lblTantoNM)
                If lngRtn > -1 Then
                    Me.txtTanto.Text = lngRtn.ToString()
                Else
                    Me.lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(Me.txtTanto.Text))
                End If
                Me.lblTantoNM.Refresh()
        End Select
    End Sub

    ''' <summary>
    ''' Also handles clicks on the staff label; a selection moves focus on to the memo field.
    ''' </summary>
    Private Sub txtTanto_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTantoCD.Click, txtTanto.DoubleClick
        Dim lngRtn As Long
        Dim intMaster As Integer

        intMaster = 14           'TANTOMaster参照
        If txtTanto.Enabled Then
            lngRtn = fnc検索ByMasterGet(intMaster, Me.lblTantoNM)
            If lngRtn > -1 Then
                Me.txtTanto.Text = lngRtn.ToString()
                Me.txtBiko.Focus()
            Else
                Me.lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(Me.txtTanto.Text))
                Me.txtTanto.Focus()
            End If
            Me.lblTantoNM.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Widens the combo by the name label's width while the list is open; DropDownClosed subtracts
    ''' the same amount, so the two must stay paired or the width drifts.
    ''' </summary>
    Private Sub cboMaker_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMaker.DropDown
        Me.cboMaker.Width = Me.cboMaker.Width + Me.lblMakerNM.Width
    End Sub

    Private Sub cboMaker_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMaker.DropDownClosed
        Me.cboMaker.Width = Me.cboMaker.Width - Me.lblMakerNM.Width
        Me.txtHinban.Focus()
    End Sub

    ''' <summary>
    ''' Uses the combo's SelectedIndex as a row index into the table chosen by the same
    ''' supplier-mode test as in subInitDB, then copies its CD and NM.
    ''' </summary>
    Private Sub cboMaker_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMaker.SelectionChangeCommitted
        Dim dtb As DataTable = If(gstrMakerSiire = "仕入先", gdtbSIIRE, gdtbMAKER)
        Me.txtMaker.Text = dtb.Rows(cboMaker.SelectedIndex)("CD").ToString
        Me.lblMakerNM.Text = dtb.Rows(cboMaker.SelectedIndex)("NM").ToString
    End Sub

    ''' <summary>
    ''' Same widening as the maker combo, undone when the list closes.
    ''' </summary>
    Private Sub cboTanto_DropDown(sender As Object, e As EventArgs) Handles cboTanto.DropDown
        Me.cboTanto.Width = Me.cboTanto.Width + Me.lblTantoNM.Width
    End Sub

    Private Sub cboTanto_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTanto.DropDownClosed
        Me.cboTanto.Width = Me.cboTanto.Width - Me.lblTantoNM.Width
        Me.txtBiko.Focus()
    End Sub

    ''' <summary>
    ''' Uses SelectedIndex as a row index into gdtbTANTO.
    ''' </summary>
    Private Sub cboTanto_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTanto.SelectionChangeCommitted
        Me.txtTanto.Text = gdtbTANTO.Rows(cboTanto.SelectedIndex)("CD").ToString
        Me.lblTantoNM.Text = gdtbTANTO.Rows(cboTanto.SelectedIndex)("NM").ToString
    End Sub

    ''' <summary>
    ''' subShowCalendar returns True when a date was chosen; focus then moves on to staff.
    ''' </summary>
    Private Sub txtSDate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSDate.DoubleClick
        If subShowCalendar(sender, Me) Then Me.txtTanto.Focus()
    End Sub

    Private Sub lblSDate_Click(sender As Object, e As EventArgs) Handles lblSDate.Click
        If subShowCalendar(txtSDate, Me) Then Me.txtTanto.Focus()
    End Sub

    Private Sub txtSDate_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSDate.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Home
                If subShowCalendar(sender, Me) Then Me.txtTanto.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Toggles the delete tick itself on a click in that column, then refreshes the totals, which
    ''' leave ticked rows out; MakeSortData also skips them when registering.
    ''' </summary>
    Private Sub mrsMeisai_CellContentClick(sender As Object, e As CellEventArgs) Handles mrsMeisai.CellContentClick

        Dim intRow As Integer = e.RowIndex
        Dim strCell As String = e.CellName
        If strCell = "chkDelete" Then
            If CBool(mrsMeisai(intRow, "chkDelete").Value) = False Then
                mrsMeisai(intRow, "chkDelete").Value = True
            Else
                mrsMeisai(intRow, "chkDelete").Value = False
            End If
            subTotal_Mrs()
        End If
    End Sub


    ''' <summary>
    ''' Selects the editor's text so typing replaces the value, then shows guidance for the entered
    ''' column; other columns keep the previous message.
    ''' </summary>
    Private Sub mrsMeisai_CellEnter(sender As Object, e As CellEventArgs) Handles mrsMeisai.CellEnter

        Dim ctl As NumericUpDown = TryCast(mrsMeisai.EditingControl, NumericUpDown)
        If ctl IsNot Nothing Then
            ctl.Select(0, 100)
        End If

        Dim strCell As String = mrsMeisai.CurrentCell.Name

        If strCell = "KOSU" Then
            CntFP.mcntFPstrMsg = "数量を入力してください"
        ElseIf strCell = "DKIN_NEW" Then
            CntFP.mcntFPstrMsg = "新しい原単価を確認、入力してください"
        ElseIf strCell = "UKIN_NEW" Then
            CntFP.mcntFPstrMsg = "新しい売単価を確認、入力してください"

        ElseIf strCell = "TAG" Then
            CntFP.mcntFPstrMsg = "タグ種別コードを入力して下さい。 Homeｷｰ 又は ﾀﾞﾌﾞﾙｸﾘｯｸ で一覧"

        ElseIf strCell = "MAISU" Then
            CntFP.mcntFPstrMsg = "タグの印刷枚数を確認、入力して下さい。"
        ElseIf strCell = "chkDelete" Then
            CntFP.mcntFPstrMsg = "この行を取り消す（登録しない）場合、チェックして下さい"
        End If

        CntFP.cntsubFP_Disp(5)
    End Sub


    ''' <summary>
    ''' Arrow keys fall through without action; Home asks fncShowMaster for a list and marks the key
    ''' handled when the result is above -1.
    ''' </summary>
    Private Sub EditingControl_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs)

        If Me.mrsMeisai.CurrentRow Is Nothing Then
            Exit Sub
        End If

        Select Case e.KeyCode
            Case Keys.Left
            Case Keys.Right
            Case Keys.Up
            Case Keys.Down
            Case Keys.Home
                ' マスタから選択
                If fncShowMaster(sender, blnDoubleClick:=False) > -1 Then
                    e.Handled = True
                End If

        End Select
    End Sub
    ''' <summary>
    ''' Same list as Home on the editor; the result is not used.
    ''' </summary>
    Private Sub EditingControl_DoubleClick(sender As Object, e As System.EventArgs)

        ' マスタから選択
        If fncShowMaster(sender, blnDoubleClick:=True) > -1 Then
        End If

    End Sub
    ''' <summary>
    ''' Returns 0 when the grid is empty and -1 for any cell other than TAG. On TAG it shows the
    ''' label list and returns its result; a value above 0 is also written into the editor and the
    ''' cursor moves to the next cell.
    ''' </summary>
    Private Function fncShowMaster(ByRef sender As Object, blnDoubleClick As Boolean) As Integer
        Dim intDefaultValue As Integer = 0
        Dim intRow As Integer
        Dim intRtn As Integer = -1
        Dim strCellName As String

        If Me.mrsMeisai.RowCount <= 0 Then
            Return intDefaultValue
        End If

        intRow = Me.mrsMeisai.CurrentRow.Index
        strCellName = mrsMeisai.CurrentCell.Name

        If strCellName = "TAG" Then
            frmLabelList.ShowDialog()
            Me.Refresh()

            If 0 < frmLabelList.gintOutLabel Then
                CType(sender, NumericUpDownEditingControl).Value = frmLabelList.gintOutLabel
                SelectionActions.MoveToNextCell.Execute(mrsMeisai)
            End If

            intRtn = frmLabelList.gintOutLabel

        End If
        Return intRtn

    End Function
    ''' <summary>
    ''' A result of 0 commits the edit, redisplays the row and refreshes totals. Otherwise leaving
    ''' the cell is cancelled unless the cancel flag is raised.
    ''' </summary>
    Private Sub mrsMeisai_CellValidating(sender As Object, e As CellValidatingEventArgs) Handles mrsMeisai.CellValidating

        Dim intCurRow As Integer = Me.mrsMeisai.CurrentRow.Index
        Dim intRtn As Integer
        intRtn = fncCheckSet_MrsValue(sender, e)

        If intRtn = 0 Then
            Me.mrsMeisai.EndEdit()
            '明細表示
            subDisp_MeisaiArray(intCurRow)
            'Sum計算
            subTotal_Mrs()
        Else
            If Not mblnChk_Cancel Then
                e.Cancel = True
                Me.mrsMeisai.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Converts the formatted text to Decimal for every column, then stores it in the detail
    ''' element of the current row. Returns 0 to accept and -1 to reject.
    ''' </summary>
    Private Function fncCheckSet_MrsValue(ByVal sender As Object, ByVal e As CellValidatingEventArgs) As Integer
        Dim intCurRow As Integer = Me.mrsMeisai.CurrentRow.Index
        Dim decNewValue As Decimal = CDec(e.FormattedValue)
        Dim strMsg As String = ""
        Dim strCompareItem As String

        ' Keeps the upper bound at least RowCount + 1 so the element for the last row exists; for
        ' 10 rows the array is redimensioned to 15.
        If gudtMeisai.Length <= Me.mrsMeisai.RowCount Then
            ReDim Preserve gudtMeisai(Me.mrsMeisai.RowCount + 5)
        End If

        strCompareItem = Me.mrsMeisai.CurrentCell.Name
        If strCompareItem = "KOSU" Then
            ' Quantity must lie within ±9999.99 unless cancelling.
            If Not mblnChk_Cancel AndAlso (decNewValue < -9999.99 Or 9999.99 < decNewValue) Then

                strMsg = "数量が大き過ぎます。  " & decNewValue.ToString()
                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return -1
            End If
            ' Grid row r is stored in element r + 1.
            gudtMeisai(intCurRow + 1).mdecKOSU = decNewValue

        ElseIf strCompareItem = "DKIN_NEW" Then
            Call subCell_DKIN_NEW(intCurRow, decNewValue)

        ElseIf strCompareItem = "UKIN_NEW" Then
            Call subCell_UKIN_NEW(intCurRow, decNewValue)

        ElseIf strCompareItem = "TAG" Then
            ' Label code 0 clears the row's label.
            If decNewValue = 0 Then
                gudtMeisai(intCurRow + 1).mintLABELNO = 0
                Return 0
            End If
            ' A positive code is accepted only if it equals the leading number of a layout file
            ' name, for example 5 matches "  5.mllay".
            For Each strLABELNO As String In glstLayOut
                If decNewValue > 0 AndAlso decNewValue = CDec(Val(Trim(strLABELNO))) Then
                    gudtMeisai(intCurRow + 1).mintLABELNO = CInt(decNewValue)
                    Return 0
                End If
            Next
            strMsg = "このラベルコードは登録にありません。"
            If Not mblnChk_Cancel Then
                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Return -1
        ElseIf strCompareItem = "MAISU" Then
            ' Tag print count is stored as entered.
            gudtMeisai(intCurRow + 1).mdecTAGKOSU = decNewValue
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Only a changed new cost is stored; its tax-inclusive value is then computed from the
    ''' department and the processing date, which is taken as an integer from the date field.
    ''' </summary>
    Private Sub subCell_DKIN_NEW(ByVal intMRow As Integer, _
                                   ByVal decDKINN As Decimal)
        Dim intRItem As Integer = intMRow + 1
        Dim intBaseD As Integer

        intBaseD = fncCheck_CInt(txtSDate.Text)
        '--------------------原単価計算--------------------
        With gudtMeisai(intRItem)
            If .mdecDKIN_N = decDKINN Then
            Else
                .mdecDKIN_N = decDKINN
                .mdecDKINS_N = fncGet税込額(.mdecDKIN_N, gint端数処理, .mintBUMON, intBaseD)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Stores a changed new sell price and its tax-inclusive value. When the rate applies to the
    ''' new sell price and is above 0, new cost follows: sell 1000 with rate 60 gives 600.00 before
    ''' gintRound原価 rounding, and both differences are recomputed.
    ''' </summary>
    Private Sub subCell_UKIN_NEW(ByVal intMRow As Integer, _
                           ByVal decUKINN As Decimal)
        Dim intRItem As Integer = intMRow + 1
        Dim intBaseU As Integer
        Dim dec掛率 As Decimal
        '--------------------売単価計算--------------------
        intBaseU = fncCheck_CInt(txtSDate.Text)
        With gudtMeisai(intRItem)

            If .mdecUKIN_N = decUKINN Then Exit Sub

            .mdecUKIN_N = decUKINN
            .mdecUKINS_N = fncGet税込額(.mdecUKIN_N, gint端数処理, .mintBUMON, intBaseU)

            dec掛率 = CDec(txt掛率.Text)
            If gbln掛率は新売価 AndAlso dec掛率 > 0 Then
                .mdecDKIN_N = fncRound(.mdecUKIN_N * dec掛率 / 100, 2, gintRound原価)
                .mdecDKINS_N = fncGet税込額(.mdecDKIN_N, gint端数処理, .mintBUMON, intBaseU)
                .mdecDKIN_S = .mdecDKIN_O - .mdecDKIN_N
                .mdecUKIN_S = .mdecUKIN_O - .mdecUKIN_N
            End If
        End With
    End Sub

    ''' <summary>
    ''' Fills the detail element for a new row from the product data and writes its display columns
    ''' into the grid. New sell starts equal to old sell; new cost equals old cost when the rate is
    ''' 0, otherwise old sell × rate / 100, so sell 2000 with rate 45 gives 900.00.
    ''' </summary>
    Private Sub subSet_MeisaiArray(ByVal intMRow As Integer, ByVal udtSYOHN As clsSYOHN.mclsSYOHN.Data)
        Dim intRItem As Integer = intMRow + 1
        Dim dec掛率 As Decimal
        Dim intBaseD As Integer
        dec掛率 = CDec(txt掛率.Text)

        intBaseD = fncCheck_CInt(txtSDate.Text)
        With gudtMeisai(intRItem)
            .mlngJAN = udtSYOHN.mlngCD
            .mintBUMON = udtSYOHN.mintBUMON
            .mintSIIRE = udtSYOHN.mintSIIRE
            .mintMAKER = udtSYOHN.mintMAKER
            .mstrHINBAN = "" & udtSYOHN.mstrHINBAN
            .mstrCOLOR = "" & udtSYOHN.mstrCOLOR
            .mstrSSIZE = "" & udtSYOHN.mstrSSIZE
            ' Name tables replace the product's color and size text only when the name-type flags
            ' are False.
            If gblnColorNameType = False Then
                .mstrCOLOR = fncGetNM_MyTable(gdtbColor, udtSYOHN.mintCOLONO)
            End If
            If gblnSizeNameType = False Then
                .mstrSSIZE = fncGetNM_MyTable(gdtbSIZE, udtSYOHN.mintSIZENO)
            End If
            .mintCOLONO = udtSYOHN.mintCOLONO
            .mintSIZENO = udtSYOHN.mintSIZENO
            .mintKISETU = udtSYOHN.mintKISETU
            ' Quantity defaults to the stock count only while the row's quantity is still 0.
            If .mdecKOSU = 0 Then
                .mdecKOSU = udtSYOHN.mdecZKOSU
                Me.mrsMeisai.Item(intMRow, "KOSU").Value = .mdecKOSU
            End If

            .mdecDKIN_O = udtSYOHN.mdecDKIN
            .mdecDKINS_O = udtSYOHN.mdecDKINS
            If dec掛率 = 0 Then
                .mdecDKIN_N = .mdecDKIN_O
                .mdecDKINS_N = .mdecDKINS_O
            Else
                .mdecDKIN_N = fncRound(udtSYOHN.mdecUKIN * dec掛率 / 100, 2, gintRound原価)
                .mdecDKINS_N = fncGet税込額(.mdecDKIN_N, gint端数処理, .mintBUMON, intBaseD)
            End If

            .mdecUKIN_O = udtSYOHN.mdecUKIN
            .mdecUKINS_O = udtSYOHN.mdecUKINS
            .mdecUKIN_N = .mdecUKIN_O
            .mdecUKINS_N = .mdecUKINS_O
            ' Differences are old minus new; sell starts with a difference of 0.
            .mdecDKIN_S = .mdecDKIN_O - .mdecDKIN_N
            .mdecUKIN_S = .mdecUKIN_O - .mdecUKIN_N

            .mdecSUKIN = udtSYOHN.mdecTEIKA
            .mlngTANTOO = fncCheck_CLng(Me.txtTanto.Text)
            .mintITAK = udtSYOHN.mintITAK
            .mintTOKUBAI = udtSYOHN.mintITAK
            .mstrJanNM = udtSYOHN.mstrNM

            ' Store, code and name live in grid cells, which CheckSameJan and MakeSortData read
            ' back.
            Me.mrsMeisai.Item(intMRow, "TENPO").Value = udtSYOHN.mintTENPO

            Me.mrsMeisai.Item(intMRow, "JAN").Value = .mlngJAN
            Me.mrsMeisai.Item(intMRow, "JAN_NM").Value = .mstrJanNM

            Me.mrsMeisai.Item(intMRow, "BUMON").Value = .mintBUMON

            Me.mrsMeisai.Item(intMRow, "HINBAN").Value = .mstrHINBAN
            Me.mrsMeisai.Item(intMRow, "COLOR").Value = .mstrCOLOR
            Me.mrsMeisai.Item(intMRow, "SSIZE").Value = .mstrSSIZE

            Me.mrsMeisai.Item(intMRow, "ZKOSU").Value = udtSYOHN.mdecZKOSU

        End With
    End Sub

    ''' <summary>
    ''' 明細表示処理
    ''' </summary>
    ''' <param name="intMRow"></param>
    ''' <remarks></remarks>
    Private Sub subDisp_MeisaiArray(ByVal intMRow As Integer)
        ' Refreshes the differences and the row's price columns from the detail element. Old cost
        ' 800, new 600 and quantity 3 give a new cost total of 1800 and a cost markdown of 600.
        Dim intRItem As Integer = intMRow + 1
        With gudtMeisai(intRItem)

            .mdecDKIN_S = .mdecDKIN_O - .mdecDKIN_N
            .mdecUKIN_S = .mdecUKIN_O - .mdecUKIN_N

            Me.mrsMeisai.Item(intMRow, "DKIN_OLD").Value = .mdecDKIN_O
            Me.mrsMeisai.Item(intMRow, "DKIN_NEW").Value = .mdecDKIN_N
            Me.mrsMeisai.Item(intMRow, "DKEI_NEW").Value = .mdecDKIN_N * .mdecKOSU
            Me.mrsMeisai.Item(intMRow, "NEBIKI_D").Value = (.mdecDKIN_O - .mdecDKIN_N) * .mdecKOSU

            Me.mrsMeisai.Item(intMRow, "UKIN_OLD").Value = .mdecUKIN_O
            Me.mrsMeisai.Item(intMRow, "UKIN_NEW").Value = .mdecUKIN_N
            Me.mrsMeisai.Item(intMRow, "UKEI_NEW").Value = .mdecUKIN_N * .mdecKOSU
            Me.mrsMeisai.Item(intMRow, "NEBIKI_U").Value = (.mdecUKIN_O - .mdecUKIN_N) * .mdecKOSU
        End With

    End Sub
    ''' <summary>
    ''' 対象のタグ数量を求める
    ''' </summary>
    ''' <param name="intIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetTagInfo(ByVal intIndex As Integer) As Boolean
        ' Reads the saved tag quantity for a detail element, keyed by the slip key in gobjKAKUDOUP
        ' and the element's supplier and line. When found, label and quantity are copied, and a
        ' positive HDATE sets the quantity back to 0.
        Dim blnResult As Boolean

        gobjTag.mdecKOSU = 0
        gobjTag.mintHDATE = 0
        With gobjTag
            .mintKAISYA = gintIni会社
            .mintS_DATE = gobjKAKUDOUP.mudtKEY.mintSDATE
            .mintTENPO = gobjKAKUDOUP.mudtKEY.mintTENPO
            .mintDENPNO = 36
            .mintKUBN = gobjKAKUDOUP.mudtKEY.mintKUBN
            .mintSIIRE = gudtMeisai(intIndex).mintSIIRE
            .mintDENP = gobjKAKUDOUP.mudtKEY.mintDENP
            .mintSEQ = gobjKAKUDOUP.mudtKEY.mintDENP
            .mintGYO = gudtMeisai(intIndex).mintGYO
            .mintMGYO = 0

        End With
        gudtMeisai(intIndex).mdecTAGKOSU = 0
        blnResult = gobjTag.FncTAG_KOSU_Check()
        If blnResult = True Then
            gudtMeisai(intIndex).mintLABELNO = gobjTag.mintLABELNO
            gudtMeisai(intIndex).mdecTAGKOSU = gobjTag.mdecKOSU
            If gobjTag.mintHDATE > 0 Then
                gudtMeisai(intIndex).mdecTAGKOSU = 0
            End If
        End If

        Return blnResult
    End Function

#End Region

#Region "SubSystem"
    ''' <summary>
    ''' 売価再計算
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ReCompute()
        ' New sell for every row is old sell × (100 − discount) / 100 rounded to whole units.
        ' Discount 30 on old sell 1980 gives 1386; rate 50 then gives new cost 693.00 when the
        ' rate applies to the new sell price, or 990.00 from the old sell price. A rate of 0
        ' leaves new cost unchanged.
        Dim dec率 As Decimal
        Dim dec掛率 As Decimal = CDec(Me.txt掛率.Text)
        dec率 = 100 - CDec(Me.txt値引率.Text)

        Dim intLastRow As Integer = Me.mrsMeisai.RowCount - 1
        Dim intBaseU As Integer
        Dim intRItem As Integer
        intBaseU = fncCheck_CInt(txtSDate.Text)

        For intCurRow As Integer = 0 To intLastRow
            intRItem = intCurRow + 1
            With gudtMeisai(intRItem)
                .mdecUKIN_N = fncRound(.mdecUKIN_O * dec率 / 100, 0, gintRound売価)
                .mdecUKINS_N = fncGet税込額(.mdecUKIN_N, gint端数処理, .mintBUMON, intBaseU)

                If dec掛率 > 0 Then
                    If gbln掛率は新売価 Then
                        .mdecDKIN_N = fncRound(.mdecUKIN_N * dec掛率 / 100, 2, gintRound原価)
                    Else
                        .mdecDKIN_N = fncRound(.mdecUKIN_O * dec掛率 / 100, 2, gintRound原価)
                    End If

                    .mdecDKINS_N = fncGet税込額(.mdecDKIN_N, gint端数処理, .mintBUMON, intBaseU)
                End If
            End With
            Me.subDisp_MeisaiArray(intCurRow)
        Next

        Me.subTotal_Mrs()
    End Sub

    ''' <summary>
    ''' Sums rows without the delete tick: quantity, cost markdown and sell markdown, each markdown
    ''' being (old − new) × quantity rounded to whole units per row. Old sell 1980, new 1386 and
    ''' quantity 2 add 1188 to the sell total.
    ''' </summary>
    Private Sub subTotal_Mrs()
        Dim intRItem As Integer
        Dim decKei_Kosu As Decimal
        Dim decKei_Dkin As Decimal
        Dim decKei_Ukin As Decimal
        Dim decTmp_DkinS As Decimal
        Dim decTmp_UkinS As Decimal

        Dim intLast_Index As Integer = Me.mrsMeisai.RowCount - 1
        For intCurRow As Integer = 0 To intLast_Index
            intRItem = intCurRow + 1

            If CBool(mrsMeisai.Item(intCurRow, "chkDelete").Value) = False Then
                decKei_Kosu += gudtMeisai(intRItem).mdecKOSU

                decTmp_DkinS = (gudtMeisai(intRItem).mdecDKIN_O - gudtMeisai(intRItem).mdecDKIN_N) _
                                        * gudtMeisai(intRItem).mdecKOSU
                decKei_Dkin += fncRound(decTmp_DkinS, 0, gintRound原価)

                decTmp_UkinS = (gudtMeisai(intRItem).mdecUKIN_O - gudtMeisai(intRItem).mdecUKIN_N) _
                                        * gudtMeisai(intRItem).mdecKOSU
                decKei_Ukin += fncRound(decTmp_UkinS, 0, gintRound売価)
            End If
        Next intCurRow
        With Me
            ' Shown with thousands separators and no decimals.
            .lblTkosu.Text = Format(decKei_Kosu, "#,##0")
            .lblTDkei.Text = Format(decKei_Dkin, "#,##0")
            .lblTUkei.Text = Format(decKei_Ukin, "#,##0")
        End With
    End Sub

    ''' <summary>
    ''' 新規データの作成
    ''' </summary>
    ''' <returns>作成Dataの件数</returns>
    ''' <remarks></remarks>
    Private Function Execute() As Integer
        ' Turns the unticked rows into slips, one per store and supplier, inside one transaction.
        ' Returns the slip count, or -1 after rolling back when any insert fails.
        Dim intSaveTenpo As Integer = 0
        Dim intSaveSiire As Integer = 0
        Dim intItemRow As Integer = 0
        Dim intMrowCnt As Integer = 0
        Dim defView As DataView
        Dim intLastRow As Integer

        ' Sort table is built with its columns on first use and only emptied afterwards.
        If gdtbSort Is Nothing Then
            gdtbSort = New DataTable
            CreateTableForSort()
        Else
            gdtbSort.Clear()
        End If
        Call MakeSortData(gdtbSort)

        defView = gdtbSort.DefaultView

        ' Consecutive rows with the same TENPO and SIIRE become one slip, so this order decides
        ' the grouping and the line order inside a slip.
        defView.Sort = "TENPO, SIIRE, UKIN_O, JAN"

        ' Set Key Info
        With gobjKAKUDOUP
            ' Header key: company, processing date as an integer, and the fixed group and type
            ' values.
            .mudtKEY.mintKAISYA = gintIni会社
            .mudtKEY.mintSDATE = fncCheck_CInt(txtSDate.Text)
            .mudtKEY.mintGRUP = 0
            .mudtKEY.mintKUBN = 1

        End With
        ' Clear Values
        ReDim gobjKAKUDOUP.mudtM(gudtMeisai.Length)
        ' Set Print List Value
        glstPrint.Clear()

        ''' ''begin 
        gobjKAKUDOUP.mtrnOracle = gobjKAKUDOUP.mcnnMate.BeginTransaction
        ' One transaction covers every slip; the flag is set together with it.
        gobjKAKUDOUP.mblnOutmtrnOracle = True

        intLastRow = defView.Count - 1
        For intItemRow = 0 To intLastRow

            ' Line number within the current slip, starting at 1.
            intMrowCnt += 1
            intSaveTenpo = CType(defView(intItemRow).Item("TENPO"), Integer)
            intSaveSiire = CType(defView(intItemRow).Item("SIIRE"), Integer)

            With gobjKAKUDOUP.mudtM(intMrowCnt)
                .mintGYO = intMrowCnt
                ' The memo is written only on the first line of each slip.
                If intMrowCnt = 1 Then
                    .mstrMEMO = "" & txtBiko.Text
                End If
                .mlngJAN = CType(defView(intItemRow).Item("JAN"), Long)
                .mintBUMON = CType(defView(intItemRow).Item("BUMON"), Integer)

                .mintSIIRE = CType(defView(intItemRow).Item("SIIRE"), Integer)
                .mintMAKER = CType(defView(intItemRow).Item("MAKER"), Integer)

                .mstrHINBAN = CType(defView(intItemRow).Item("HINBAN"), String)
                .mstrCOLOR = CType(defView(intItemRow).Item("COLOR"), String)
                .mstrSSIZE = CType(defView(intItemRow).Item("SSIZE"), String)

                .mintCOLONO = CType(defView(intItemRow).Item("COLONO"), Integer)
                .mintSIZENO = CType(defView(intItemRow).Item("SIZENO"), Integer)
                .mintKISETU = CType(defView(intItemRow).Item("KISETU"), Integer)

                .mdecKOSU = CType(defView(intItemRow).Item("KOSU"), Decimal)
                .mdecWARI = CType(defView(intItemRow).Item("WARI"), Decimal)

                .mdecDKIN_O = CType(defView(intItemRow).Item("DKIN_O"), Decimal)
                .mdecDKINS_O = CType(defView(intItemRow).Item("DKINS_O"), Decimal)
                .mdecDKIN_N = CType(defView(intItemRow).Item("DKIN_N"), Decimal)
                .mdecDKINS_N = CType(defView(intItemRow).Item("DKINS_N"), Decimal)

                .mdecUKIN_O = CType(defView(intItemRow).Item("UKIN_O"), Decimal)
                .mdecUKINS_O = CType(defView(intItemRow).Item("UKINS_O"), Decimal)
                .mdecUKIN_N = CType(defView(intItemRow).Item("UKIN_N"), Decimal)
                .mdecUKINS_N = CType(defView(intItemRow).Item("UKINS_N"), Decimal)
                .mdecDKIN_S = CType(defView(intItemRow).Item("DKIN_S"), Decimal)
                .mdecUKIN_S = CType(defView(intItemRow).Item("UKIN_S"), Decimal)

                .mintD_KOUSIN = 0
                .mintKDATE = 0

                .mdecSUKIN = CType(defView(intItemRow).Item("SUKIN"), Decimal)

                .mintRIYUCD = 0

                .mlngTANTOO = fncCheck_CLng(Me.txtTanto.Text)

                .mintKAKUTEI = 1
                .mintLABELNO = CType(defView(intItemRow).Item("TAG"), Integer)
                .mdecTAGKOSU = CType(defView(intItemRow).Item("MAISU"), Decimal)
                .mstrJanNM = "" & CType(defView(intItemRow).Item("JAN_NM"), String)
                ' Product name limited to 30 bytes and maker name to 20.
                .mstrJanNM = fncTrimByteSize(.mstrJanNM, 30)

                .mintITAK = CType(defView(intItemRow).Item("ITAK"), Integer)
                .mintTOKUBAI = CType(defView(intItemRow).Item("TOKUBAI"), Integer)

                .mstrHINKUBNNM = fncGetNM_MyTable(gdtbMAKER, .mintMAKER)
                .mstrHINKUBNNM = fncTrimByteSize(.mstrHINKUBNNM, 20)
                .mstrKisetuNM = fncGetNM_MyTable(gdtb季節, .mintKISETU)
                .mstrBumonNM = fncGetNM_MyTable(gdtbBUMON, .mintBUMON)

            End With

            ' A slip closes on the last row or when the next row has a different store or
            ' supplier. Sorted rows (store 1, supplier 1), (1, 1), (2, 1) give slips of two and
            ' one lines, and Execute returns 2.
            If intItemRow = defView.Count - 1 _
                OrElse intSaveTenpo <> CType(defView(intItemRow + 1).Item("TENPO"), Integer) _
                OrElse intSaveSiire <> CType(defView(intItemRow + 1).Item("SIIRE"), Integer) _
                Then
                '
                gobjCommDB.pfcGetSirtzSEQ_999()
                '
                With gobjKAKUDOUP
                    ' The slip number comes from mintSirtzSEQ_999 after pfcGetSirtzSEQ_999 runs;
                    ' terminal, program id, line count and store complete the header.
                    .mintTNMTNO = gintIni端末
                    .mstrPGMID = gstrPGMID
                    .mintM_Max = intMrowCnt
                    .mudtKEY.mintTENPO = intSaveTenpo
                    .mudtKEY.mintDENP = gobjCommDB.mintSirtzSEQ_999
                End With
                ' Insert DB
                If gobjKAKUDOUP.FncKAKUDOUP_Insert_DENP Then
                    ' The inserted slip's key is recorded for printing; the list's count is the
                    ' return value.
                    glstPrint.Add(gobjKAKUDOUP.mudtKEY)
                    '<=Printファイル作成の為のキーを記録
                    ReDim gobjKAKUDOUP.mudtM(gudtMeisai.Length)
                    ' Lines and counter are reset for the next slip.
                    intMrowCnt = 0
                    '<=伝票(店舗+仕入先)が変わった時にセットする
                Else
                    ' A failed insert rolls back every slip of this run.
                    gobjKAKUDOUP.mtrnOracle.Rollback()
                    Return -1
                End If
            End If

        Next intItemRow
        ''Commit here
        gobjKAKUDOUP.mtrnOracle.Commit()

        Return glstPrint.Count
    End Function

    ''' <summary>
    ''' Adds one row per unticked grid row. The discount rate is (list price − new sell) / list
    ''' price × 100, using the tax-excluded or tax-inclusive new sell per bln定価は税抜: list 2000 and
    ''' new sell 1386 give 30.7. It is clamped to ±99.99 and also written back into the detail
    ''' element.
    ''' </summary>
    Private Sub MakeSortData(ByRef dtb As DataTable)
        Dim drw As DataRow
        Dim intRItem As Integer
        Dim blnChkNoUse As Boolean

        For intMRowCnt As Integer = 0 To Me.mrsMeisai.RowCount - 1
            blnChkNoUse = CBool(Me.mrsMeisai.Item(intMRowCnt, "chkDelete").Value)
            If blnChkNoUse = True Then Continue For

            drw = dtb.NewRow()
            intRItem = intMRowCnt + 1
            With gudtMeisai(intRItem)
                .mdecWARI = 0
                ' A list price of 0 leaves the rate at 0.
                If .mdecSUKIN <> 0 Then
                    If bln定価は税抜 Then
                        .mdecWARI = (.mdecSUKIN - .mdecUKIN_N) / .mdecSUKIN * 100
                    Else
                        .mdecWARI = (.mdecSUKIN - .mdecUKINS_N) / .mdecSUKIN * 100
                    End If
                End If
                If .mdecWARI >= 100 Then
                    .mdecWARI = 99.99D
                End If
                If .mdecWARI <= -100 Then
                    .mdecWARI = -99.99D
                End If
                drw.Item("JAN") = .mlngJAN
                drw.Item("BUMON") = .mintBUMON
                drw.Item("SIIRE") = .mintSIIRE
                drw.Item("MAKER") = .mintMAKER
                drw.Item("HINBAN") = .mstrHINBAN

                ' Color and size are limited to 10 bytes.
                drw.Item("COLOR") = fncTrimByteSize(.mstrCOLOR, 10)
                drw.Item("SSIZE") = fncTrimByteSize(.mstrSSIZE, 10)

                drw.Item("COLONO") = .mintCOLONO
                drw.Item("SIZENO") = .mintSIZENO
                drw.Item("KISETU") = .mintKISETU

                drw.Item("KOSU") = .mdecKOSU
                drw.Item("WARI") = .mdecWARI

                drw.Item("DKIN_O") = .mdecDKIN_O
                drw.Item("DKINS_O") = .mdecDKINS_O
                drw.Item("DKIN_N") = .mdecDKIN_N
                drw.Item("DKINS_N") = .mdecDKINS_N
                drw.Item("UKIN_O") = .mdecUKIN_O
                drw.Item("UKINS_O") = .mdecUKINS_O
                drw.Item("UKIN_N") = .mdecUKIN_N
                drw.Item("UKINS_N") = .mdecUKINS_N

                drw.Item("DKIN_S") = .mdecDKIN_S
                drw.Item("UKIN_S") = .mdecUKIN_S

                drw.Item("SUKIN") = .mdecSUKIN

                drw.Item("ITAK") = .mintITAK
                drw.Item("TOKUBAI") = .mintTOKUBAI
                ' Store, name, label code and tag count come from the grid cells.
                drw.Item("TENPO") = Me.mrsMeisai.Item(intMRowCnt, "TENPO").Value
                drw.Item("JAN_NM") = Me.mrsMeisai.Item(intMRowCnt, "JAN_NM").Value
                drw.Item("TAG") = Me.mrsMeisai.Item(intMRowCnt, "TAG").Value
                drw.Item("MAISU") = Me.mrsMeisai.Item(intMRowCnt, "MAISU").Value
            End With

            dtb.Rows.Add(drw)
        Next intMRowCnt
    End Sub
    ''' <summary>
    ''' Makerの品番に該当するのJanリストを取得）
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetJanListFromMakerHinban()
        ' Runs the product query for the typed maker or supplier and part number and appends the
        ' results to the grid. When the query call itself fails nothing is added and only the
        ' status is cleared.
        Dim strSQL As String
        Dim dtbJanList As DataTable
        Dim strErrMsg As String
        Dim intIndex As Integer

        strSQL = MakeSQL_JanList()

        dtbJanList = New DataTable

        strErrMsg = "該当の メーカーと品番のデータは在りません"
        CntFP.mcntFPstrMsg = "データの抽出中・・・"
        CntFP.cntsubFP_Disp(5)
        CntFP.Refresh()
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        If gobjKAKUDOUP.FncSQL_DataTable_EXEC(dtbJanList, strSQL) Then
            ' An empty result shows a warning and returns focus to the configured field.
            If dtbJanList.Rows.Count > 0 Then

                ' Remembers the first newly added row so focus can be put on its quantity cell,
                ' when any row was added.
                intIndex = Me.mrsMeisai.RowCount
                '明細にセット
                Call Disp_JanList(dtbJanList)
                Me.Refresh()
                'Totalセット
                subTotal_Mrs()
                ' Registration and recomputation become usable once rows are present.
                mblnFkeyUse(C_Fkey_F5) = True
                mblnFkeyUse(C_Fkey_F12) = True
                subFkey_Function()
                Me.mrsMeisai.Focus()
                If intIndex < Me.mrsMeisai.RowCount Then Me.mrsMeisai.CurrentCellPosition = New CellPosition(intIndex, "KOSU")
            Else
                MessageBox.Show(strErrMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                subSetFocus_KeyControl()
                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)
            End If
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default
        CntFP.mcntFPstrMsg = ""
        CntFP.cntsubFP_Disp(5)
        CntFP.Refresh()
    End Sub
    ''' <summary>
    ''' MakerHinbanからJanリストを取得するSQL
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MakeSQL_JanList() As String
        ' Filters by company, not deleted (DELDATE 0), maker or supplier code per gstrMakerSiire,
        ' exact part number and stock above 0, ordered by store, sell price and code. nvl turns
        ' NULLs into 0 or a space so the conversions in Disp_JanList never meet DBNull.
        Dim intWK As Integer
        Dim strSQL As String = ""


        intWK = fncCheck_CInt(Me.txtMaker.Text)

        strSQL = " select "
        strSQL = strSQL & "   nvl(A.TENPO  ,0  ) as TENPO  "
        strSQL = strSQL & "  ,nvl(A.CD     ,0  ) as CD     "
        strSQL = strSQL & "  ,nvl(A.NM     ,' ') as NM     "
        strSQL = strSQL & "  ,nvl(A.BUMON  ,0  ) as BUMON  "
        strSQL = strSQL & "  ,nvl(A.MAKER  ,0  ) as MAKER  "
        strSQL = strSQL & "  ,nvl(A.COLOR  ,' ') as COLOR  "
        strSQL = strSQL & "  ,nvl(A.SSIZE  ,' ') as SSIZE  "
        strSQL = strSQL & "  ,nvl(A.URITAX ,0  ) as URITAX "
        strSQL = strSQL & "  ,nvl(A.SIRTAX ,0  ) as SIRTAX "
        strSQL = strSQL & "  ,nvl(A.ITAK   ,0  ) as ITAK   "
        strSQL = strSQL & "  ,nvl(A.SETKUB ,0  ) as SETKUB "
        strSQL = strSQL & "  ,nvl(A.SIIRE  ,0  ) as SIIRE  "
        strSQL = strSQL & "  ,nvl(A.DKIN   ,0  ) as DKIN   "
        strSQL = strSQL & "  ,nvl(A.DKINS  ,0  ) as DKINS  "
        strSQL = strSQL & "  ,nvl(A.UKIN   ,0  ) as UKIN   "
        strSQL = strSQL & "  ,nvl(A.UKINS  ,0  ) as UKINS  "
        strSQL = strSQL & "  ,nvl(A.TEIKA  ,0  ) as TEIKA  "
        strSQL = strSQL & "  ,nvl(A.ZKOSU  ,0  ) as ZKOSU  "
        strSQL = strSQL & "  ,nvl(A.COLONO ,0  ) as COLONO "
        strSQL = strSQL & "  ,nvl(A.SIZENO ,0  ) as SIZENO "
        strSQL = strSQL & "  ,nvl(A.KISETU ,0  ) as KISETU "
        strSQL = strSQL & "  ,nvl(A.GENKA  ,0  ) as GENKA  "
        strSQL = strSQL & "  ,nvl(A.PRES   ,0  ) as PRES   "

        strSQL = strSQL & " FROM SYOHN A "

        strSQL = strSQL & " WHERE "
        strSQL = strSQL & "       A.KAISYA  = " & gintIni会社
        strSQL = strSQL & "   AND A.DELDATE = 0 "

        If gstrMakerSiire = "仕入先" Then
            strSQL = strSQL & "   AND A.SIIRE = " & intWK.ToString()
        Else
            strSQL = strSQL & "   AND A.MAKER = " & intWK.ToString()
        End If
        ' Single quotes are doubled, so O'B becomes 'O''B'.
        strSQL = strSQL & "   AND A.HINBAN = '" & Replace(Trim(Me.txtHinban.Text), "'", "''") & "'"

        strSQL = strSQL & "   AND A.ZKOSU > 0 "

        strSQL = strSQL & " ORDER BY A.TENPO, A.UKIN, A.CD "

        Return strSQL
    End Function
    ''' <summary>
    ''' JANリストを取得明細を表示
    ''' </summary>
    ''' <param name="dtbJanList"></param>
    ''' <remarks></remarks>
    Private Sub Disp_JanList(ByVal dtbJanList As DataTable)

        ' Counts rows skipped because the same product and store are already in the grid.
        Dim intCnt As Integer
        Dim intCurRow As Integer
        Dim udtSYOHN As New clsSYOHN.mclsSYOHN.Data
        Dim strMsg As String
        intCnt = 0
        Dim drwOneRecord As DataRow
        '
        ReDim Preserve gudtMeisai(gudtMeisai.Length + dtbJanList.Rows.Count + 5)

        ' The ReDim Preserve before this loop keeps existing elements and adds room for every
        ' result row plus five.
        For intCurPos As Integer = 0 To dtbJanList.Rows.Count - 1
            drwOneRecord = dtbJanList.Rows(intCurPos)
            ' Duplicates by code and store are counted and skipped.
            If CheckSameJan(CLng(drwOneRecord.Item("CD")), CType(drwOneRecord.Item("TENPO"), Integer)) = True Then
                intCnt += 1
                Continue For
            End If

            With udtSYOHN
                .mintKAISYA = gintIni会社
                .mintTENPO = CType(drwOneRecord.Item("TENPO"), Integer)
                .mlngCD = CType(drwOneRecord.Item("CD"), Long)
                .mlngSCD = .mlngCD
                .mstrNM = "" & drwOneRecord.Item("NM").ToString()
                .mstrKANA = ""
                .mstrKIKAKU = ""
                .mintBUMON = CType(drwOneRecord.Item("BUMON"), Integer)
                .mintMAKER = CType(drwOneRecord.Item("MAKER"), Integer)
                .mintCLASS = 0
                .mintREPOT = 0
                ' Part number comes from the text field; the query does not return it.
                .mstrHINBAN = Trim(Me.txtHinban.Text)
                .mstrCOLOR = "" & drwOneRecord.Item("COLOR").ToString()
                .mstrSSIZE = "" & drwOneRecord.Item("SSIZE").ToString()
                .mintURITAX = CType(drwOneRecord.Item("URITAX"), Integer)
                .mintSIRTAX = CType(drwOneRecord.Item("SIRTAX"), Integer)
                .mintITAK = CType(drwOneRecord.Item("ITAK"), Integer)
                .mintSETKUB = CType(drwOneRecord.Item("SETKUB"), Integer)

                .mintNKUBN1 = 0
                .mintNKUBN2 = 0
                .mintPBAISU = 0
                .mintMIX = 0
                .mintTANABAN = 0
                .mlngTANTO = fncCheck_CLng(Me.txtTanto.Text)
                .mintSYUKYU = 0
                .mdecDOSUU = 0
                .mdecYOURYOU = 0
                .mdecIRISUU = 0
                .mintTANI = 0
                .mdecTEIKA = CType(drwOneRecord.Item("TEIKA"), Decimal)
                .mdecIDKIN = 0
                .mintSIIRE = CType(drwOneRecord.Item("SIIRE"), Integer)

                .mdecUKINS = CType(drwOneRecord.Item("UKINS"), Decimal)
                .mdecUKIN = CType(drwOneRecord.Item("UKIN"), Decimal)
                .mdecDKINS = CType(drwOneRecord.Item("DKINS"), Decimal)
                .mdecDKIN = CType(drwOneRecord.Item("DKIN"), Decimal)

                .mintCOLONO = CType(drwOneRecord.Item("COLONO"), Integer)
                .mintSIZENO = CType(drwOneRecord.Item("SIZENO"), Integer)
                .mintKISETU = CType(drwOneRecord.Item("KISETU"), Integer)
                .mintGENKA = CType(drwOneRecord.Item("GENKA"), Integer)
                .mintPRES = CType(drwOneRecord.Item("PRES"), Integer)
                .mdecZKOSU = CType(drwOneRecord.Item("ZKOSU"), Decimal)
            End With

            ' Appends an empty row; its index is RowCount − 1 and its detail element is RowCount.
            Me.mrsMeisai.RowCount += 1
            intCurRow = Me.mrsMeisai.RowCount - 1
            subSet_MeisaiArray(intCurRow, udtSYOHN)
            subDisp_MeisaiArray(intCurRow)

        Next intCurPos

        ' One message reports how many duplicates were left out.
        If intCnt > 0 Then
            strMsg = "既に表示済みの商品が " & intCnt & _
                    "件ありました。" & vbCrLf & "    これらを除いて追加表示しました。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End If


    End Sub

    ''' <summary>
    ''' True when any grid row has both this code and this store; the same code for another store is
    ''' allowed.
    ''' </summary>
    Private Function CheckSameJan(ByVal lngJan As Long, ByVal intTenpo As Integer) As Boolean

        For intCurRow As Integer = 0 To Me.mrsMeisai.RowCount - 1

            If CType(Me.mrsMeisai(intCurRow, "JAN").Value, Long) = lngJan _
                AndAlso CType(Me.mrsMeisai(intCurRow, "TENPO").Value, Integer) = intTenpo _
                Then

                Return True
            End If
        Next intCurRow

        Return False

    End Function
    ''' <summary>
    ''' Masterをアクセスデータセット
    ''' </summary>
    ''' <param name="intMaster">Masterコード(-80:直接入力, -99:無Master)</param>
    ''' <param name="lblNM">マスター名Data戻し先Label</param>
    ''' <returns>-1:Error, その他:Code</returns>
    ''' <remarks></remarks>
    Private Function fnc検索ByMasterGet(ByVal intMaster As Integer, Optional ByVal lblNM As System.Windows.Forms.Label = Nothing) As Long
        ' Sets up the shared search form for master code |intMaster| and shows it modally. Returns
        ' the selected code, or -1 when nothing was chosen; the selected name goes into lblNM when
        ' given.
        Dim lngRtn As Long = -1

        With gFrmMs_Get
            'ini()-----------------------------------------------------------------------
            .mblnInCond1_Flag = False                           '入力条件１(有・無)
            .mstrInCond1_Name = ""                              '入力条件１(項目名 )
            .mlngInCond1_From = 0                               '入力条件１(o~ From)
            .mlngInCond1_To = 0                                 '入力条件１(Data To)
            .mblnInCond2_Flag = False                           '入力条件２(有・無)
            .mstrInCond2_Name = ""                              '入力条件２(項目名 )
            .mlngInCond2_From = 0                               '入力条件２(o~ From)
            .mlngInCond2_To = 0                                 '入力条件２(Data To)

            ' The sign selects the follow-up: -14 opens master 14 and then takes the staff branch
            ' below.
            If intMaster < 0 Then
                .mintInMaster = (intMaster * -1)                    'Master種類
            Else
                .mintInMaster = intMaster
            End If

            .mintInKaisya = gintIni会社

            ' Only masters 3, 5 and 8 get a range condition, which also makes the search form
            ' taller.
            Select Case .mintInMaster
                Case 3                                              'Masterｺｰﾄﾞ(3)店舗  MS_PRM_TENEV
                    .mblnInCond1_Flag = True                        '入力条件１(有・無)
                    .mstrInCond1_Name = "店舗:"                      '入力条件１(項目名 )
                    .mlngInCond1_From = 0                           '入力条件１(o~ From)
                    .mlngInCond1_To = 999                           '入力条件１(Data To)
                Case 5                                              'Masterｺｰﾄﾞ(5)部門  MS_PRM_BUMON
                    .mblnInCond1_Flag = True                        '入力条件１(有・無)
                    .mstrInCond1_Name = "部門:"                      '入力条件１(項目名 )
                    .mlngInCond1_From = 0                           '入力条件１(o~ From)
                    .mlngInCond1_To = 9999                           '入力条件１(Data To)
                Case 8                                              'Masterｺｰﾄﾞ(8)仕入先
                    .mblnInCond1_Flag = True                        '入力条件１(有・無)
                    .mstrInCond1_Name = "仕入先:"                      '入力条件１(項目名 )
                    .mlngInCond1_From = 1                           '入力条件１(o~ From)
                    .mlngInCond1_To = 999999                           '入力条件１(Data To)
            End Select

            If .mblnInCond1_Flag = True Then
                .Height = 500
                If .mblnInCond2_Flag = True Then .Height = 525
            End If

        End With

        ' Raised while the dialog is open so validation of the field losing focus stays quiet.
        mblnChk_Cancel = True
        gFrmMs_Get.ShowDialog()
        mblnChk_Cancel = False

        With gFrmMs_Get
            If .mblnOutFlag = True Then
                ' -14 puts the chosen staff code into the head panel and checks it with a
                ' password; 5 does nothing more; any other code moves focus forward.
                Select Case intMaster
                    Case -14                'TANTO
                        Me.CntHP.mcntHP_NAME(8) = .mlngOutCD.ToString()
                        Call subTANTO_Get(True)
                    Case 5
                        'Do Nothing
                    Case Else
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                End Select

                lngRtn = .mlngOutCD
                If lblNM IsNot Nothing Then
                    lblNM.Text = .mstrOutNM.TrimEnd()
                End If


            End If
        End With
        Return lngRtn
    End Function

    ''' <summary>
    ''' Editing controls can be reused between cells, so each handler is removed before it is added
    ''' to keep exactly one subscription; removing one that is not attached does nothing.
    ''' </summary>
    Private Sub mrsMeisai_EditingControlShowing(sender As Object, e As EditingControlShowingEventArgs) Handles mrsMeisai.EditingControlShowing

        ' 編集するセルのエディティングコントロールを取得  
        Dim editingControl As Control = e.Control

        If editingControl IsNot Nothing Then

            ' キーを押した時に発生するイベント  
            RemoveHandler editingControl.KeyDown, AddressOf EditingControl_KeyDown
            AddHandler editingControl.KeyDown, AddressOf EditingControl_KeyDown

            ' ダブルクリックした時に発生するイベント  
            RemoveHandler editingControl.DoubleClick, AddressOf EditingControl_DoubleClick
            AddHandler editingControl.DoubleClick, AddressOf EditingControl_DoubleClick


            ' NumericUpDownCellの時だけキーを押した時に発生するイベントを追加  
            If TypeOf mrsMeisai.CurrentCell Is NumericUpDownCell Then
                RemoveHandler editingControl.KeyPress, AddressOf EditingControl_KeyPress
                AddHandler editingControl.KeyPress, AddressOf EditingControl_KeyPress
            End If

        End If

    End Sub
    ''' <summary>
    ''' Backspace and Enter pass. A minus sign is blocked when the cell's minimum is 0 or more, a
    ''' point when it has no decimal places. Any other key is blocked when the integer part, commas
    ''' removed, is already longer than the string form of the maximum: "12,345" becomes "12345",
    ''' five characters.
    ''' </summary>
    Private Sub EditingControl_KeyPress(sender As Object, e As KeyPressEventArgs)
        Debug.WriteLine(e.KeyChar)
        Dim numCell As NumericUpDownCell = DirectCast(mrsMeisai.CurrentCell, NumericUpDownCell)

        ' クリア(Backキー), Enterキーはそのまま  
        Select Case e.KeyChar
            Case ControlChars.Back, ControlChars.Cr
                ' Do nothing  
            Case Else
                If e.KeyChar = "-"c Then
                    ' マイナス記号は最小値が0以下の時のみ入力可能  
                    If numCell.Minimum >= 0 Then
                        e.Handled = True
                    End If
                ElseIf e.KeyChar = "."c Then
                    ' DecimalPlaces(小数点以下の表示する位置)が0の時小数点は入力できない  
                    If numCell.DecimalPlaces = 0 Then
                        e.Handled = True
                    End If
                Else
                    Dim ctl As Control = DirectCast(sender, Control)
                    If ctl.Text IsNot Nothing Then
                        ' NumericUpDownCellの時はカンマを除く  
                        Dim strText As String = ctl.Text
                        ' 小数点を除く  
                        Dim i As Integer = strText.IndexOf("."c)
                        If i >= 0 Then strText = strText.Substring(0, i)


                        strText = strText.Replace(",", "")


                        ' 最大値、最小値の長さに収まらない場合は入力できなくする  
                        If Len(strText) > numCell.Maximum.ToString().Length Then
                            e.Handled = True
                        End If


                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Replaces the gradient with a flat back color, also used when disabled, on every cell of the
    ''' row.
    ''' </summary>
    Private Sub ChangeRowColor(intMRow As Integer, colBack As Color)
        For Each objCell As Cell In mrsMeisai.Rows(intMRow).Cells
            objCell.Style.GradientStyle = GradientStyle.None
            objCell.Style.BackColor = colBack
            objCell.Style.DisabledBackColor = colBack
        Next
    End Sub
    ''' <summary>
    ''' Numeric cells with a negative value turn red, all others black.
    ''' </summary>
    Private Sub SetForeColor(ByVal intMRow As Integer)
        For Each objCell As Cell In mrsMeisai.Rows(intMRow).Cells
            If TypeOf objCell Is NumericUpDownCell Then
                If CDec(objCell.Value) < 0 Then
                    objCell.Style.ForeColor = Color.Red
                Else
                    objCell.Style.ForeColor = Color.Black
                End If
            End If
        Next
    End Sub
#End Region

End Class
