' Runs the order-entry screen. The operator picks a store, a person in charge and an order date in
' the header, types order lines into the mrsMEISAI grid, and F12 inserts, updates or deletes them
' through gObjHACF in the mode chosen with F6, F7 or F8. Grid row n is mirrored by gudtMeisai(n +
' 1), and gudtIniValue(n + 1) holds the prices last read from the masters. Leave and validate
' handlers check a cell, write it into that element, copy the element back to the row and
' recompute the totals. Once lines exist, the grid always ends with one "*" row for the next
' entry. Which header fields show, with their tab order, defaults and guidance, comes from an XML
' file that is read at load and rewritten by the settings dialog.
Imports clsCommDB.mclsCommDB
Imports clsSYOHN.mclsSYOHN
Imports clsSIIRE.mclsSIIRE
Imports clsHACF.mclsHACF
Imports clsSYOHN_H.mclsSYOHN_H
Imports clsTANTO.mclsTANTO
Imports clsTENPO.mclsTENPO
Imports clsBUMON.mclsBUMON
Imports clsTAXMF.mclsTAXMF
Imports clsSYSTM.mclsSYSTM
Imports FrmPassWard.frmPassW
Imports clsSNAME.mclsSNAME

Public Class frmMT0201

    ''' <summary>
    ''' Indexes into mblnFkeyUse and the CntFP arrays, which run 1 to 24. frmMT0201_KeyDown maps F1
    ''' to F12 to indexes 1 to 12 by key code. F担当 and F設定 sit above 12 and get the labels "F1 " and
    ''' "F5 " in subInit_FuncPanel.
    ''' </summary>
    Const F終了 As Integer = 1
    Const F中止 As Integer = 3
    Const Fフリー As Integer = 5
    Const F新規 As Integer = 6
    Const F変更 As Integer = 7
    Const F削除 As Integer = 8
    Const F印刷 As Integer = 9
    Const F検索 As Integer = 11
    Const F実行 As Integer = 12
    Const F担当 As Integer = 13
    Const F設定 As Integer = 17
    ''' <summary>
    ''' Enable flag per function-key index. subFkey_Function copies elements 1 to 24 to CntFP, so a
    ''' changed flag shows on screen only after that call.
    ''' </summary>
    Private mblnFkeyUse(24) As Boolean
    ''' <summary>
    ''' Raised while code writes fields or opens search dialogs, or while the 終了, 中止 or 担当 key is
    ''' pressed with the mouse. While it is up, subTANTO_Get does nothing, and fncCheckSet_MrsValue
    ''' and fncSet_CellSiire skip their messages and the quick product dialog.
    ''' </summary>
    Private mblnChk_Cancel As Boolean
    ''' <summary>
    ''' Set True at the start of every subTANTO_Get call; only subTANTO_OK sets it back to False.
    ''' </summary>
    Private mblnERR_On As Boolean
    Private mblnFlgUpKey As Boolean    'key upのコントロールから来た時にTRUE
    ''' <summary>
    ''' Header key controls indexed by KeyCtrl from 店舗 to 発注日付, filled by subInit_HeadPanel. The
    ''' same KeyCtrl value sits in each control's Tag, where HeddaControl_GotFocus reads it.
    ''' </summary>
    Private mctrlKey(4) As Control     'コントロールに配列の添字を保持し、消去する
    ''' <summary>
    ''' Deserialized copy of the screen-definition XML. subXml_to_項目Data splits its three comma
    ''' lines into gudt項目Data.
    ''' </summary>
    Private mXml画面定義 As XmlData
    Private mblnDoubleAction As Boolean = False
    ''' <summary>
    ''' Connection state seen at load. FormClosed closes the shared connection only if it was closed
    ''' at that point, so a connection handed in already open stays open.
    ''' </summary>
    Private mIniCnnState As ConnectionState
    ''' <summary>
    ''' When True, sub画面初期化 leaves the 設定 key disabled.
    ''' </summary>
    Private mblnModeASP As Boolean = False

    ''' <summary>
    ''' Appended to gstrAPL_PATH. The file is read with Encoding.Default at load, and subSaveMyXML
    ''' rewrites it with the same encoding.
    ''' </summary>
    Const C_FILE_MyXML As String = "\INI\MT0201_発注入力.xml"

    ''' <summary>
    ''' fncCell_JAN and fncSet_CellSiire return these texts, and fncCheckSet_MrsValue and
    ''' sub表示MrsGrid compare against the same variables, so editing a text does not break the
    ''' comparisons.
    ''' </summary>
    Public gstrMsg担当者未登録 As String = "担当者 未登録"
    Public gstrMsg店舗未登録 As String = "店舗 未登録"
    Public gstrMsg商品未登録 As String = "商品 未登録"
    Public gstrMsg部門未登録 As String = "部門 未登録"
    Public gstrMsg部門扱い As String = "部門扱い"
    Public gstrMsg客層未登録 As String = "客層 未登録"
    Public gstrMsg税区分不正 As String = "税区分 不正"
    Public gstrMsg仕入先未登録 As String = "仕入先 未登録"
    Public gstrMsg発注外仕入先 As String = "発注外の仕入先です、 仕入先を変更して下さい。"

    '区分コード　マスター属性
    Private mintMouseX As Integer
    ''' <summary>
    ''' Client x ranges of the JAN and SIIRE columns. subSet_MrsPropaty measures them once, and
    ''' mrsMEISAI_DoubleClick compares mintMouseX with them.
    ''' </summary>
    Private mintPosX1_mrsJAN As Integer
    Private mintPosX2_mrsJAN As Integer
    Private mintPosX1_mrsSIIRE As Integer
    Private mintPosX2_mrsSIIRE As Integer
    ''' <summary>
    ''' True only while the EOS path moves the cursor to KOSU, so the JAN leave check it triggers
    ''' keeps the EOS text just written into that row.
    ''' </summary>
    Private mblnEOS As Boolean = False

    ''' <summary>
    ''' Sets the global version string shown in header slot 2; the other constructors chain here
    ''' first.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        gstrVER = "Ver " & Me.ProductVersion

    End Sub

    Public Sub New(ByVal strArg As String)
        Me.New()
        '引数（パラメータ）を使用する場合
    End Sub

    ''' <summary>
    ''' Uses the caller's database object; Load creates one only when none was supplied.
    ''' </summary>
    Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
        Me.New()
        'データベースを使用する場合
        gobjCommDB = objCommDB
    End Sub

    Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB, ByVal strArg As String)
        Me.New()
        'データベースと引数（パラメータ）を使用する場合
        gobjCommDB = objCommDB
    End Sub

    ''' <summary>
    ''' Prepares everything that needs no database lists: common startup (ending the process if it
    ''' fails), the connection state, new mode, the XML definition, the header, the function panel
    ''' and the grid layout. Database lists come later, from subInitDB in Shown.
    ''' </summary>
    Private Sub frmMT0201_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        If gobjCommDB Is Nothing Then
            gobjCommDB = New mclsCommDB
        End If

        '共通初期処理
        If Not fncStartMain() Then
            End
        End If

        mIniCnnState = gobjCommDB.mcnnMate.State

        '実行モード
        genmMode = 処理Mode.新規

        'MYXMLからコントロール提示データを取得
        Call subXml_画面定義_Read()

        'ヘッドパネル初期設定
        Call subInit_HeadPanel()

        'F キー初期表示
        Call subInit_FuncPanel(mblnFkeyUse)

        Call subSet_MrsPropaty()

        mblnModeASP = False
        Dim FileVer As FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(gstrAPL_PATH & "\clsCommDB.dll")
        If Val(FileVer.ProductVersion.Replace(".", "")) >= 2050 AndAlso gobjCommDB.gintSYS_TYPE = 1 Then mblnModeASP = True

    End Sub

    ''' <summary>
    ''' Runs once the form is visible: a full key reset, the function keys and the header come
    ''' first, then the slower database start.
    ''' </summary>
    Private Sub frmMT0201_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown

        Call sub画面初期化(True)
        Call subFkey_Function()
        Call CntHP.mcntHP_Disp()
        Call subInitDB()           '処理開始前ＤＢアクセス時間で起動時間が遅れるので遅延起動

    End Sub

    ''' <summary>
    ''' Stores the signed-in operator, the level and the last CSV path back into the common settings
    ''' before psb共通終了 runs.
    ''' </summary>
    Private Sub frmMT0201_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        gobjCommDB.Xml初期設定.Xml担当者 = glngIni担当者.ToString
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast
        Call gobjCommDB.psb共通終了()
        If mIniCnnState = ConnectionState.Closed Then gobjCommDB.mcnnMate.Close()

    End Sub
    ''' <summary>
    ''' Loads master data after the form is shown; a non-empty text from fncInitDB is displayed and
    ''' ends the process. It then fills the store and person combos and the supplier list, signs in
    ''' the operator, resets the screen to idle and sets the header fields.
    ''' </summary>
    Private Sub subInitDB()

        Dim strMsg As String

        CntFP.mcntFPstrMsg = " 初期情報を取得中・・・  しばらくお待ち下さい"
        Call CntFP.cntsubFP_Disp(5)
        Call Me.Refresh()

        strMsg = fncInitDB()

        If strMsg <> "" Then
            Call MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End If

        Call subMF_Index_Get_Tenpo(Me.cboTenpo)
        Call subMF_Index_Get_Tanto(Me.cboTanto)
        Call subMF_Index_Get_Siire(Nothing)

        Call subTANTO_Get(False)
        Me.CntHP.mcntHP_NAME(1) = gstrName
        Me.CntHP.mcntHP_NAME(8) = glngIni担当者.ToString
        ' Repeats the sign-in until header slot 8 holds a positive code. Each pass whose code
        ' fails the master check opens the person search again through subTANTO_Get.
        While CLng(Me.CntHP.mcntHP_NAME(8)) <= 0
            Call subTANTO_Get(False)
        End While

        Call Me.CntHP.mcntHP_Disp()

        Call sub画面初期化(False)

        '担当者コードセット
        txtTanto.Text = glngIni担当者.ToString
        lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, glngIni担当者)

        ''''処理あり店かチェック

        If gintIni処理店舗 <> 99999 Then
            ' A processing store other than 99999 fixes the store to that value and disables its
            ' input, so focus starts at the person field. With 99999, the default store is offered
            ' and stays editable.
            txtTenpo.Text = gintIni処理店舗.ToString
            txtTenpo.Enabled = False
            cboTenpo.Enabled = False
            lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni処理店舗)
            txtTanto.Focus()
        Else
            txtTenpo.Text = gintIni店舗.ToString
            lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni店舗)
            txtTenpo.Focus()
        End If
        mblnChk_Cancel = False

    End Sub

    ''' <summary>
    ''' Copies every enable flag from mblnFkeyUse into the panel and redraws it with display 1. Call
    ''' it after any change to the flags.
    ''' </summary>
    Private Sub subFkey_Function()

        Dim inti As Integer
        For inti = 1 To 24
            CntFP.mcntFPintF_FUNC(inti) = mblnFkeyUse(inti)
        Next
        Call CntFP.cntsubFP_Disp(1)

    End Sub

    Private Sub subTextBox_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    ''' <summary>
    ''' Resets the screen. With blnKeyInit True, only the key fields and the mode colours are reset.
    ''' With False it also re-enables the header, sets the idle function keys, empties the grid and
    ''' both line arrays, and forgets every slip read; 中止 and a successful run both need this.
    ''' </summary>
    Private Sub sub画面初期化(ByVal blnKeyInit As Boolean)

        mblnChk_Cancel = True
        Call subInit_KeyControl(blnKeyInit)
        '
        With Me
            .lblTkosu.Text = "0"
            .lblTDkei.Text = "0"
            .lblTUkei.Text = "0"
        End With

        Call sub処理区分画面設定(genmMode)

        If blnKeyInit = False Then

            With Me
                If .pnlKey.Enabled = False Then .pnlKey.Enabled = True
                ' The store stays locked while a processing store is configured.
                If gintIni処理店舗 = 99999 Then
                    If .txtTenpo.Enabled = False Then .txtTenpo.Enabled = True
                    If .cboTenpo.Enabled = False Then .cboTenpo.Enabled = True
                End If

            End With

            ' Idle state: 終了 and the mode keys are on. 実行 stays off until a date is entered or a
            ' slip is read. 検索 is on only in change or delete mode.
            mblnFkeyUse(F終了) = True      '終了
            mblnFkeyUse(F中止) = True      '中止
            mblnFkeyUse(F新規) = True      '新規
            mblnFkeyUse(F変更) = True      '変更
            mblnFkeyUse(F削除) = True      '削除

            mblnFkeyUse(F印刷) = False      '印刷

            If genmMode = 処理Mode.新規 Then
                mblnFkeyUse(F検索) = False     '検索
            Else
                mblnFkeyUse(F検索) = True     '検索
            End If
            mblnFkeyUse(F実行) = False      '実行
            mblnFkeyUse(F担当) = True      '担当
            mblnFkeyUse(F設定) = Not mblnModeASP      '設定

            Call subFkey_Function()

            ' The grid is emptied to zero rows, not to a "*" row. txtHDate_KeyDown or sub表示_1伝票
            ' creates the first row.
            If 0 < mrsMEISAI.MaxMRows Then
                mrsMEISAI.Clear()
                mrsMEISAI.MaxMRows = 0
            End If
            ' Both arrays restart with elements 0 to 5. This form never stores a line at element
            ' 0, and fncCheckSet_MrsValue and sub表示_1伝票 grow the arrays when rows outrun them.
            ReDim gudtMeisai(5)
            ReDim gudtIniValue(5)
            ' gintReadMax counts lines read from stored slips. They sit at elements 1 to
            ' gintReadMax and rows 0 to gintReadMax - 1, ahead of any typed lines, because 検索 is
            ' refused once lines have been added.
            gintReadMax = 0
            ' glstSEQ lists the slip numbers read, so fncGet_1伝票 can refuse the same slip twice.
            glstSEQ.Clear()

        End If
        mblnChk_Cancel = False

    End Sub

    ''' <summary>
    ''' KeyPreview routes every key here before the focused control sees it. F1 to F24 become
    ''' indexes 1 to 24 and go to CntFP.cntFkey_Down_Chk; for example, F12 gives 12, which is F実行.
    ''' Holding Shift switches the panel to display 2.
    ''' </summary>
    Private Sub frmMT0201_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        With e
            Select Case .KeyCode
                Case Keys.ShiftKey
                    Call CntFP.cntsubFP_Disp(2)
                Case Keys.F1 To Keys.F24
                    Call CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)
                ' Up moves to the previous control and Down to the next, except in the grid, which
                ' moves between its own cells. Down is also ignored in txtHDate, whose Enter opens
                ' the grid. mblnFlgUpKey is True only during the backward move.
                Case Keys.Up
                    If Not Me.ActiveControl Is mrsMEISAI Then
                        mblnFlgUpKey = True
                        Call Me.SelectNextControl(Me.ActiveControl, False, True, True, True)
                    End If
                    mblnFlgUpKey = False
                    Exit Sub
                Case Keys.Down
                    If (Not Me.ActiveControl Is mrsMEISAI) AndAlso (Not Me.ActiveControl Is txtHDate) Then
                        Call Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                    End If
                    Exit Sub
                Case Keys.Prior
                    Exit Sub
                Case Keys.Next
                    Exit Sub
                Case Else
                    Exit Sub

            End Select

        End With

    End Sub

    ''' <summary>
    ''' Releasing Shift returns the panel to display 1 after KeyDown switched it to display 2.
    ''' </summary>
    Private Sub frmMT0201_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        If e.KeyCode = Keys.ShiftKey Then
            Call CntFP.cntsubFP_Disp(1)
        End If

    End Sub

    ''' <summary>
    ''' When e is True and the key is 終了, 中止 or 担当, the text boxes' exit check is turned off and
    ''' mblnChk_Cancel is raised, so a field being left with a bad value does not stop that key.
    ''' When e is False, both are restored.
    ''' </summary>
    Private Sub CntFP_cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer) Handles CntFP.cntFkey_Mouse

        If e = False Then
            mblnChk_Cancel = False
            NnsTextBox.NnsTextBox.NnsExitCheckSh = True
        Else
            If intI = F終了 Or intI = F中止 Or intI = F担当 Then
                NnsTextBox.NnsTextBox.NnsExitCheckSh = False
                mblnChk_Cancel = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Dispatches function keys by index. The mode keys only recolour the screen and set the search
    ''' key, 実行 commits the whole grid, and 設定 rewrites the screen definition.
    ''' </summary>
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        Dim frm担当者 As frmPassW
        Dim intSEQ As Integer

        Select Case e
            Case F終了
                Me.Close()
            Case F中止
                ' Discards every unsaved line and every slip read, clears the panel message and
                ' puts focus on the configured key field.
                Call sub画面初期化(False)
                CntFP.mcntFPstrMsg = ""
                Call CntFP.cntsubFP_Disp(5)
                Call subSetFocus_KeyControl()
            Case F新規
                ' Only the key fields are reset. The date field is shown again because change and
                ' delete mode hide it.
                Call subInit_KeyControl(True)
                genmMode = 処理Mode.新規
                Call sub処理区分画面設定(genmMode)
                mblnFkeyUse(F検索) = False    '検索
                Call subFkey_Function()
                lblHDate.Visible = True
                txtHDate.Visible = True
                Call subSetFocus_KeyControl()
            Case F変更
                '変更Pass
                frm担当者 = Nothing
                ' frm担当者 stays Nothing when no password is configured; the OrElse below then never
                ' reads it.
                If 0 < gintIni伝票変更Pass Then
                    frm担当者 = New FrmPassWard.frmPassW
                    frm担当者.ShowDialog()
                End If
                ' When gintIni伝票変更Pass is above 0, change and delete need it typed in the password
                ' dialog.
                If 0 = gintIni伝票変更Pass OrElse (frm担当者.DialogResult = DialogResult.Yes AndAlso frm担当者.mintPassWord = gintIni伝票変更Pass) Then
                    genmMode = 処理Mode.変更
                    Call sub処理区分画面設定(genmMode)
                    mblnFkeyUse(F検索) = True    '検索
                    Call subFkey_Function()
                    lblHDate.Visible = False
                    txtHDate.Visible = False
                    Call subSetFocus_KeyControl()
                End If
            Case F削除
                '削除Pass
                frm担当者 = Nothing
                If 0 < gintIni伝票変更Pass Then
                    frm担当者 = New FrmPassWard.frmPassW
                    frm担当者.ShowDialog()
                End If
                If 0 = gintIni伝票変更Pass OrElse (frm担当者.DialogResult = DialogResult.Yes AndAlso frm担当者.mintPassWord = gintIni伝票変更Pass) Then
                    genmMode = 処理Mode.削除
                    Call sub処理区分画面設定(genmMode)
                    mblnFkeyUse(F検索) = True    '検索
                    Call subFkey_Function()
                    lblHDate.Visible = False
                    txtHDate.Visible = False
                    Call subSetFocus_KeyControl()
                End If
            Case F検索
                ' Search reads one stored slip and appends it as a grid line; it does anything
                ' only in change or delete mode.
                If genmMode = 処理Mode.変更 Or genmMode = 処理Mode.削除 Then
                    ' A slip read after added lines would take the place of the first of them in
                    ' gudtMeisai, so it is refused until they are stored.
                    If gintReadMax < mrsMEISAI.MaxMRows - 1 Then
                        Call MessageBox.Show("行を追加した後は伝票を選択できません。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ElseIf fnc検索_FrmDENP_GET(intSEQ) Then
                        If fncGet_1伝票(intSEQ) Then
                            Call sub表示_1伝票()
                        End If
                    End If
                End If

            Case F実行
                If mblnDoubleAction Then       'エンターキーで実行された場合にTrueになる
                    Exit Sub
                End If
                ' The cell being typed in is taken into its line first, as leaving it would be. A
                ' refused value stops the run.
                Dim e実行 As New GrapeCity.Win.ElTabelle.MLeaveCellEventArgs
                If Me.ActiveControl Is mrsMEISAI AndAlso mrsMEISAI.ActiveMRowIndex + 1 < mrsMEISAI.MaxMRows Then Call mrsMEISAI_LeaveCell(mrsMEISAI, e実行)
                If e実行.Cancel Then Exit Sub
                ' On success the screen returns to idle. gblnFlgGuidMsg残す makes the next key-field
                ' focus skip its guidance, so the completion message stays on the panel.
                If fnc実行処理(genmMode) Then
                    Call sub画面初期化(False)
                    gblnFlgGuidMsg残す = True
                    Call subSetFocus_KeyControl()
                End If
                mblnDoubleAction = False
            Case F担当
                mblnChk_Cancel = False
                ' -14 opens the person search for the header sign-in. Its result goes through
                ' subTANTO_Get(True), which asks for the password.
                Call fnc検索ByMasterGet(-14)
                Me.CntFP.cntsubFP_Disp(1)
                Call subSetFocus_KeyControl()

            Case F設定
                ' On Yes, gudt項目Data is written to the XML, the file is read back, and the fields
                ' are rebuilt. A full key reset then applies the new defaults.
                Dim objFrm As New frmMT0201_設定
                objFrm.ShowDialog()
                If objFrm.DialogResult = DialogResult.Yes Then
                    '画面項目セット
                    Call subSaveMyXML()
                    Call subXml_画面定義_Read()
                    Call subXml_to_項目Data()
                    Call sub画面項目セット処理()
                    Call sub画面初期化(True)
                End If
                objFrm = Nothing
                Me.CntFP.cntsubFP_Disp(1)
                Call subSetFocus_KeyControl()

        End Select

    End Sub

    ''' <summary>
    ''' Writes mXml画面定義 with its three key items rebuilt from gudt項目Data by fncMake1Line, replacing
    ''' the whole file; the other fields keep the values read at load.
    ''' </summary>
    Private Sub subSaveMyXML()

        '初期情報ファイルを作成
        Dim strPath As String = gstrAPL_PATH & C_FILE_MyXML
        Dim objSW As New System.IO.StreamWriter(strPath, False, System.Text.Encoding.Default)
        Dim objXmlSerial As New System.Xml.Serialization.XmlSerializer(GetType(XmlData))

        mXml画面定義.Xml店舗 = fncMake1Line(gudt項目Data(KeyCtrl.店舗))
        mXml画面定義.Xml担当者 = fncMake1Line(gudt項目Data(KeyCtrl.担当者))
        mXml画面定義.Xml発注日付 = fncMake1Line(gudt項目Data(KeyCtrl.発注日付))

        objXmlSerial.Serialize(objSW, mXml画面定義)
        objSW.Close()

    End Sub
    ''' <summary>
    ''' Shows the mode by colouring the form and panels and setting the mode label. Delete mode
    ''' makes the grid read-only, so lines cannot be edited before the delete runs.
    ''' </summary>
    Private Sub sub処理区分画面設定(ByVal enmMode As 処理Mode)

        Select Case enmMode
            Case 処理Mode.新規
                '画面色指定
                Me.BackColor = gcolB新規
                pnlKey.BackColor = gcolB新規
                pnlTAIL.BackColor = gcolB新規
                lbl処理区分.Text = gstr新規処理
                lbl処理区分.ForeColor = gcolF新規
                mrsMEISAI.EditType = GrapeCity.Win.ElTabelle.EditType.Normal    '使えるようにする
            Case 処理Mode.変更
                '画面色指定
                Me.BackColor = gcolB変更
                pnlKey.BackColor = gcolB変更
                pnlTAIL.BackColor = gcolB変更
                lbl処理区分.ForeColor = gcolF変更
                lbl処理区分.Text = gstr変更処理
                mrsMEISAI.EditType = GrapeCity.Win.ElTabelle.EditType.Normal    '使えるようにする
            Case 処理Mode.削除
                '画面色指定
                Me.BackColor = gcolB削除
                pnlKey.BackColor = gcolB削除
                pnlTAIL.BackColor = gcolB削除
                lbl処理区分.ForeColor = gcolF削除
                lbl処理区分.Text = gstr削除処理
                mrsMEISAI.EditType = GrapeCity.Win.ElTabelle.EditType.ReadOnly  '使えない
        End Select

    End Sub
    ''' <summary>
    ''' Sets the keys for editing once a date is entered or a slip is read. 終了, the mode keys, 担当
    ''' and 設定 go off, so the operator must run or cancel; 検索 stays on in change and delete mode so
    ''' more slips can be added.
    ''' </summary>
    Private Sub sub処理区分Fkey設定(ByVal enmMode As 処理Mode)
        Select Case enmMode
            Case 処理Mode.新規
                mblnFkeyUse(F終了) = False      '終了
                mblnFkeyUse(F中止) = True      '中止
                mblnFkeyUse(F新規) = False      '新規
                mblnFkeyUse(F変更) = False      '変更
                mblnFkeyUse(F削除) = False      '削除
                mblnFkeyUse(F印刷) = False      '印刷
                mblnFkeyUse(F検索) = False     '検索
                mblnFkeyUse(F実行) = True      '実行
                mblnFkeyUse(F担当) = False      '担当
                mblnFkeyUse(F設定) = False      '設定

            Case 処理Mode.変更, 処理Mode.削除
                mblnFkeyUse(F終了) = False      '終了
                mblnFkeyUse(F中止) = True      '中止
                mblnFkeyUse(F新規) = False      '新規
                mblnFkeyUse(F変更) = False      '変更
                mblnFkeyUse(F削除) = False      '削除
                mblnFkeyUse(F印刷) = False      '印刷
                mblnFkeyUse(F検索) = True      '検索
                mblnFkeyUse(F実行) = True      '実行
                mblnFkeyUse(F担当) = False      '担当
                mblnFkeyUse(F設定) = False      '設定
        End Select

        Call subFkey_Function()

    End Sub

    ''' <summary>
    ''' Signs in the operator code in header slot 8, doing nothing while mblnChk_Cancel is up. A
    ''' registered code is accepted at once when blnCheck is False or its password is 0; otherwise
    ''' the password dialog must match. A wrong password or an unknown code reopens the person
    ''' search, whose choice comes back here with blnCheck True. The loop ends only with an accepted
    ''' code or a search closed without a choice.
    ''' </summary>
    Private Sub subTANTO_Get(ByVal blnCheck As Boolean)
        Dim blnRtn As Boolean

        ' Stays True unless subTANTO_OK accepts the code.
        mblnERR_On = True

        If mblnChk_Cancel = False Then

            Dim lngTANTO As Long
            lngTANTO = CntHP.mcntHP_NAME(8)

            gobjTanto.mintKAISYA = gintIni会社
            gobjTanto.mlngCD = lngTANTO
            blnRtn = gobjTanto.fncTANTO_Check()

            If blnRtn = True Then

                If blnCheck = False Then
                    Call subTANTO_OK(lngTANTO)
                Else
                    ' A password of 0 in the master means no password is asked.
                    If gobjTanto.mintPassWord = 0 Then
                        Call subTANTO_OK(lngTANTO)
                    Else
                        '最初に入力者のパスワードを求め、誰の担当者コードの番号
                        'であるか判断する。データベースではパスワードが設定されて
                        'いないので第一案として入力された担当者コードが入っているマスター
                        'を読込、DataSetと照らし会わす。パスワード取得SQL要、別途検討

                        gobjPassWord.ShowDialog()
                        If gobjTanto.mintPassWord = gobjPassWord.mintPassWord Then
                            Call subTANTO_OK(lngTANTO)
                        Else
                            ''一致しない場合
                            Dim strMsg As String = "パスワードが違います。担当者入力できません"
                            Call MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            mblnERR_On = True
                            ' The header goes back to the operator signed in, so a cancelled search
                            ' leaves no unchecked code there.
                            CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
                            Call fnc検索ByMasterGet(-14)
                        End If

                    End If

                End If
            Else
                ''一致しない場合
                CntHP.mcntHP_NAME(9) = "担当者未登録"
                mblnERR_On = True
                Call fnc検索ByMasterGet(-14)

            End If

        End If
        ' The header is redrawn and the flag lowered on every path, including the skipped one.
        CntHP.mcntHP_Disp()
        mblnChk_Cancel = False

    End Sub

    ''' <summary>
    ''' Makes the code the signed-in operator. The header shows it five digits wide (for example, 12
    ''' shows as 00012) next to the master name, and the global operator and level are updated;
    ''' FormClosed saves them.
    ''' </summary>
    Private Sub subTANTO_OK(ByVal lngTANTO As Long)

        CntHP.mcntHP_NAME(8) = Format(lngTANTO, "00000")
        CntHP.mcntHP_NAME(9) = gobjTanto.mstrTANTO_Name

        glngIni担当者 = lngTANTO
        gintIni担当Level = gobjTanto.mintLevel
        mblnERR_On = False

    End Sub

    ''' <summary>
    ''' Commits the grid in the given mode and returns True only when the gObjHACF call succeeds.
    ''' The steps are: reject an empty grid, check the header unless deleting, confirm when
    ''' gblnIni実行chk is set, hand the line array and counts to gObjHACF, then run the insert, update
    ''' or delete and report the result.
    ''' </summary>
    Private Function fnc実行処理(ByVal enmMode As 処理Mode) As Boolean
        Dim blnRtn As Boolean
        Dim strMsg As String = ""
        Dim strKeisho As String = ""

        '存在チェック
        If mrsMEISAI.MaxMRows = 1 Then
            ' One row means only the "*" row exists, so no line has been entered.
            strMsg = "データが完全に入力されていません。 処理を中止します。"
            Call MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        If enmMode <> 処理Mode.削除 Then
            If fncCheck_HeddaKeyValue() = False Then
                Return False
            End If
        End If

        If gblnIni実行chk = True Then
            Select Case enmMode
                Case 処理Mode.新規
                    strKeisho = "　新規登録処理　"
                Case 処理Mode.変更
                    strKeisho = "　変更登録処理　"
                Case 処理Mode.削除
                    strKeisho = "　削除処理　"
            End Select

            strMsg = strKeisho & "を実行してもいよろしいですか？　"
            Dim dlgRC As DialogResult
            dlgRC = MessageBox.Show(strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If dlgRC = DialogResult.No Then
                Return False
            End If
        End If

        CntFP.mcntFPstrMsg = strKeisho & " 実行中・・・"
        Call CntFP.cntsubFP_Disp(5)

        '伝票情報
        ReDim gObjHACF.mudtM(gudtMeisai.Length)
        ' gObjHACF receives the line array with element 0 included. mintM_udt_Max gives the number
        ' of grid lines, which is the rows minus the "*" row, and mintM_Raed_Max gives how many of
        ' them came from stored slips.
        gObjHACF.mudtM = gudtMeisai

        With gObjHACF
            .mintTNMTNO = gintIni端末
            .mlngTANTO = fncCheck_CLng(txtTanto.Text)
            .mintKaisya = gintIni会社
            .mstrPGMID = gstrPGMID
            .mintM_udt_Max = mrsMEISAI.MaxMRows - 1         'シートの読込行数
            .mintM_Raed_Max = gintReadMax                   'Readした行数（現在+最大移動数）
        End With


        Select Case enmMode
            Case 処理Mode.新規
                '入力ベースの為、HSYO登録しない
                blnRtn = gObjHACF.FncHACFL_Insert_Syori
                strMsg = "発注日 :    " & txtHDate.Text & " で新規登録しました。"

            Case 処理Mode.変更
                blnRtn = gObjHACF.FncHACFL_Update_Syori
                strMsg = "発注日 :    " & txtHDate.Text & " を変更登録しました。"

            Case 処理Mode.削除
                blnRtn = gObjHACF.FncHACFL_Delete_Syori
                strMsg = "発注日 :    " & txtHDate.Text & " を削除しました。"

        End Select

        ' On failure the panel message is cleared after the dialog. Either way, the return value
        ' decides whether the F12 handler resets the screen.
        If blnRtn Then
            CntFP.mcntFPstrMsg = strMsg
            Call CntFP.cntsubFP_Disp(5)
        Else
            strMsg = "発注日 :    " & txtHDate.Text & " の登録(削除)に失敗しました。"
            Call MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            CntFP.mcntFPstrMsg = ""
            Call CntFP.cntsubFP_Disp(5)
        End If

        Return blnRtn

    End Function

    ''' <summary>
    ''' Builds one comma line in the layout that sub各項目定義変換処理 reads back: the name; the level, init,
    ''' index and tab stop four digits wide; the focus five digits wide; the new-value text
    ''' right-aligned in 8 characters; then the two memos. For example, level 1, init 0 and index 2
    ''' give ",0001,0000,0002". No field may contain a comma, because the reader splits on every
    ''' one.
    ''' </summary>
    Private Function fncMake1Line(ByVal udt項目Data As 項目) As String

        Dim strMsg As String

        strMsg = udt項目Data.strName
        strMsg = strMsg & "," & Format(udt項目Data.intLevel, "0000")
        strMsg = strMsg & "," & Format(udt項目Data.intInit, "0000")
        strMsg = strMsg & "," & Format(udt項目Data.intIndex, "0000")
        strMsg = strMsg & "," & Format(udt項目Data.intTabStop, "0000")
        strMsg = strMsg & "," & Format(udt項目Data.intFocus, "00000")
        strMsg = strMsg & "," & udt項目Data.strNewSet.PadLeft(8)
        strMsg = strMsg & "," & udt項目Data.strMemo1
        strMsg = strMsg & "," & udt項目Data.strMemo2

        Return strMsg

    End Function

    ''' <summary>
    ''' Fills the common header slots: 0 title, 1 name, 2 version, 3 to 8 the store, terminal and
    ''' operator with their labels, and 9 later holds the operator name. It also fixes the form
    ''' frame and title, and ties each key text box to its KeyCtrl index through Tag and mctrlKey.
    ''' </summary>
    Private Sub subInit_HeadPanel()    '共通ヘッドの初期化************************************
        With CntHP
            Call .mcntHP_Init()

            '''''共通ヘッド初期設定
            .mcntHP_NAME(0) = mXml画面定義.XmlTitle
            .mcntHP_NAME(1) = gstrName
            .mcntHP_NAME(2) = gstrVER
            '処理MODE(新規、変更)は処理区分ラベルで表示

            .mcntHP_NAME(3) = "店舗番号:"
            .mcntHP_NAME(4) = gintIni店舗.ToString
            .mcntHP_NAME(5) = "端末番号:"
            .mcntHP_NAME(6) = gintIni端末.ToString
            .mcntHP_NAME(7) = "担当者:"
            .mcntHP_NAME(8) = glngIni担当者.ToString

        End With

        With Me
            .MaximizeBox = False
            .MinimizeBox = False
            .ControlBox = False
            .StartPosition = FormStartPosition.CenterScreen
            ' KeyPreview lets frmMT0201_KeyDown see function and arrow keys before the focused
            ' control does.
            .KeyPreview = True
            ' Spaces are removed from the title; for example, a title of "発注 入力" gives the caption
            ' MT0201発注入力.
            .Text = "MT0201" & Replace(.CntHP.mcntHP_NAME(0), " ", "")
            'フォームタイトル + FormID
            .lbl処理区分.BorderStyle = BorderStyle.None

        End With

        With Me
            .txtTenpo.Tag = KeyCtrl.店舗
            .txtTanto.Tag = KeyCtrl.担当者
            .txtHDate.Tag = KeyCtrl.発注日付

            mctrlKey(KeyCtrl.店舗) = .txtTenpo
            mctrlKey(KeyCtrl.担当者) = .txtTanto
            mctrlKey(KeyCtrl.発注日付) = .txtHDate

        End With
    End Sub
    '

    Private Sub subInit_FuncPanel(ByRef blnFkeyUse() As Boolean)
        Dim intI As Integer
        ' Sets the label, caption and colours of each key used. Only 終了, 担当 and 設定 start enabled,
        ' and the closing loop copies the panel's flags into the caller's array.
        With CntFP
            .mcntFP_Init()

            ' Index 0 is set True but lies outside the 1 to 24 range copied back.
            .mcntFPintF_FUNC(0) = True
            .mcntFPintF_FUNC(F終了) = True      '終了
            .mcntFPstrL_NAME(F終了) = "F1"
            .mcntFPstrB_NAME(F終了) = "終了"
            .mcntFPcolBColor(F終了) = Color.LightCoral
            .mcntFPcolFColor(F終了) = Color.Black

            .mcntFPintF_FUNC(F中止) = False      '中止
            .mcntFPstrL_NAME(F中止) = "F3"
            .mcntFPstrB_NAME(F中止) = "中止"
            .mcntFPcolBColor(F中止) = Color.LightPink
            .mcntFPcolFColor(F中止) = Color.Red

            .mcntFPintF_FUNC(Fフリー) = False      'フリー
            .mcntFPstrL_NAME(Fフリー) = "F5"
            .mcntFPstrB_NAME(Fフリー) = ""
            .mcntFPcolBColor(Fフリー) = gcolBフリー
            .mcntFPcolFColor(Fフリー) = gcolFフリー

            .mcntFPintF_FUNC(F新規) = False      '新規
            .mcntFPstrL_NAME(F新規) = "F6"
            .mcntFPstrB_NAME(F新規) = "新規"
            .mcntFPcolBColor(F新規) = gcolB新規
            .mcntFPcolFColor(F新規) = gcolF新規

            .mcntFPintF_FUNC(F変更) = False      '変更
            .mcntFPstrL_NAME(F変更) = "F7"
            .mcntFPstrB_NAME(F変更) = "変更"
            .mcntFPcolBColor(F変更) = gcolB変更
            .mcntFPcolFColor(F変更) = gcolF変更

            .mcntFPintF_FUNC(F削除) = False      '削除
            .mcntFPstrL_NAME(F削除) = "F8"
            .mcntFPstrB_NAME(F削除) = "削除"
            .mcntFPcolBColor(F削除) = gcolB削除
            .mcntFPcolFColor(F削除) = gcolF削除

            .mcntFPintF_FUNC(F印刷) = False      '印刷
            .mcntFPstrL_NAME(F印刷) = "F9"
            .mcntFPstrB_NAME(F印刷) = "印刷"
            .mcntFPcolBColor(F印刷) = gcolB印字
            .mcntFPcolFColor(F印刷) = gcolF印字

            .mcntFPintF_FUNC(F検索) = False      '検索
            .mcntFPstrL_NAME(F検索) = "F11"
            .mcntFPstrB_NAME(F検索) = "検索"
            .mcntFPcolBColor(F検索) = Color.LightGray
            .mcntFPcolFColor(F検索) = Color.Black

            .mcntFPintF_FUNC(F実行) = False      '実行
            .mcntFPstrL_NAME(F実行) = "F12"
            .mcntFPstrB_NAME(F実行) = "実行"
            .mcntFPcolBColor(F実行) = Color.WhiteSmoke
            .mcntFPcolFColor(F実行) = Color.DarkGreen

            .mcntFPintF_FUNC(F担当) = True      '担当者
            .mcntFPstrL_NAME(F担当) = "F1 "
            .mcntFPstrB_NAME(F担当) = "担当者"
            .mcntFPcolBColor(F担当) = Color.LightGray
            .mcntFPcolFColor(F担当) = Color.Black

            .mcntFPintF_FUNC(F設定) = True      '設定
            .mcntFPstrL_NAME(F設定) = "F5 "
            .mcntFPstrB_NAME(F設定) = "設定"
            .mcntFPcolBColor(F設定) = Color.LightGray
            .mcntFPcolFColor(F設定) = Color.Black

            For intI = 1 To 24
                blnFkeyUse(intI) = .mcntFPintF_FUNC(intI)
            Next

        End With
    End Sub
    '
    Private Sub subSet_MrsPropaty()
        ' Alternate rows are coloured, Enter applies the edit, the edit text is highlighted, and
        ' arrow keys leave the cell.
        With mrsMEISAI
            .AlternateMRowColor = True
            .MRowColorPattern = New Color() {Color.White, Color.FromArgb(192, 255, 255)}
            .Shortcuts.Add(Keys.Enter, New GrapeCity.Win.ElTabelle.MKeyAction() {GrapeCity.Win.ElTabelle.MKeyAction.Apply})
            .Shortcuts.Add(Keys.F4, New Integer() {-1})     '行の削除を禁止する
            .KeepHighlighted = False
            .EditType = GrapeCity.Win.ElTabelle.EditType.Normal
            .HighlightEditText = True       '特定のセルを反転表示させます
            .ExitOnArrows = True   '矢印キーでセル移動
            ' Rows come only from fncCheckSet_MrsValue and sub表示MrsGrid, which keep one "*" row at
            ' the end.
            .AllowUserToAddMRows = False    '行が増えるのを禁止

            'クリック位置がJANコード欄内の時、商品画面出力
            ' The x ranges of the code and supplier columns are measured from the header widths
            ' once, for DoubleClick. For example, a row header of 40 and a code column of 100 give
            ' a code range of 40 to 140. The supplier range starts after columns 1 to 4.
            mintPosX1_mrsJAN = .RowHeaders.GetColumnWidth(0)     'ヘッダー幅保持
            mintPosX2_mrsJAN = mintPosX1_mrsJAN + .ColumnHeaders(0, 0).Size.Width    'カラム幅を加算
            'クリック位置が仕入先コード欄内の時、仕入先検索画面出力
            mintPosX1_mrsSIIRE = mintPosX2_mrsJAN + .ColumnHeaders(1, 0).Size.Width    'カラム幅を加算
            mintPosX1_mrsSIIRE = mintPosX1_mrsSIIRE + .ColumnHeaders(2, 0).Size.Width    'カラム幅を加算
            mintPosX1_mrsSIIRE = mintPosX1_mrsSIIRE + .ColumnHeaders(3, 0).Size.Width    'カラム幅を加算
            mintPosX1_mrsSIIRE = mintPosX1_mrsSIIRE + .ColumnHeaders(4, 0).Size.Width    'カラム幅を加算
            mintPosX2_mrsSIIRE = mintPosX1_mrsSIIRE + .ColumnHeaders(5, 0).Size.Width    'カラム幅を加算
        End With

    End Sub

    ''' <summary>
    ''' Deserializes the definition file and rebuilds gudt項目Data and the key fields from it. A
    ''' failure while deserializing or converting the comma lines closes the reader, shows a message
    ''' and ends the process.
    ''' </summary>
    Private Sub subXml_画面定義_Read()

        Dim strPath As String = gstrAPL_PATH & C_FILE_MyXML

        Dim objXmlSerial As New System.Xml.Serialization.XmlSerializer(GetType(XmlData))
        Dim objSR As New System.IO.StreamReader(strPath, System.Text.Encoding.Default)

        Try

            mXml画面定義 = CType(objXmlSerial.Deserialize(objSR), XmlData)
            objSR.Close()

            '項目ファイルを作成
            Call subXml_to_項目Data()
            Call sub画面項目セット処理()

        Catch e As Exception
            objSR.Close()
            Dim strMsg As String
            strMsg = "運用設定情報の取得エラー" & vbCrLf & "プログラムを終了します"
            Call MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End

        End Try

    End Sub

    ''' <summary>
    ''' The title and printer go to the 名称 and 発注ﾌｧｲﾙ items; each key field's comma line is split
    ''' and converted into its KeyCtrl slot.
    ''' </summary>
    Private Sub subXml_to_項目Data()
        gudt項目Data(Kmk.名称).strName = mXml画面定義.XmlTitle
        gudt項目Data(Kmk.発注ﾌｧｲﾙ).strName = mXml画面定義.XmlMyPrinter

        Dim avDataAll() As String

        avDataAll = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(avDataAll, KeyCtrl.店舗)

        avDataAll = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(avDataAll, KeyCtrl.担当者)

        avDataAll = Split(mXml画面定義.Xml発注日付, ",")
        Call sub各項目定義変換処理(avDataAll, KeyCtrl.発注日付)

    End Sub

    ''' <summary>
    ''' Maps split fields 0 to 8 onto one item, converting the number fields from text implicitly.
    ''' Fewer than nine fields, or a non-numeric number field, throws. The padding added by
    ''' fncMake1Line is trimmed from the new-value text.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudt項目Data(intI)
            .strName = strData(0)
            .intLevel = strData(1)
            .intInit = strData(2)
            .intIndex = strData(3)
            .intTabStop = strData(4)
            .intFocus = strData(5)
            .strNewSet = strData(6).Trim
            .strMemo1 = strData(7).Trim.TrimEnd
            .strMemo2 = strData(8).TrimEnd
        End With
    End Sub

    Private Sub sub画面項目セット処理()

        With Me
            subSet画面項目属性(KeyCtrl.店舗, .lblTenpoCD, .txtTenpo, .lblTenpoNM)
            subSet画面項目属性(KeyCtrl.担当者, .lblTantoCD, .txtTanto, .lblTantoNM)
            subSet画面項目属性(KeyCtrl.発注日付, .lblHDate, .txtHDate)
        End With

    End Sub
    '
    Private Sub subSet画面項目属性(ByVal intI As Integer, ByVal lbl項目名 As Label, ByVal NnsTxt As Control, Optional ByVal lblコメント As Label = Nothing)

        ' Every part is hidden first and shown only when the item's level is above 0, so level 0
        ' removes the field from the screen. The tab index and tab stop come from the item, and
        ' any non-zero tab stop counts as True.
        If lbl項目名 IsNot Nothing Then lbl項目名.Visible = False
        NnsTxt.Visible = False
        If lblコメント IsNot Nothing Then lblコメント.Visible = False

        With gudt項目Data(intI)
            If .intLevel > 0 Then
                If lbl項目名 IsNot Nothing Then lbl項目名.Visible = True
                NnsTxt.Visible = True
                If lbl項目名 IsNot Nothing Then lbl項目名.Text = Trim(.strName)
                NnsTxt.TabIndex = .intIndex
                NnsTxt.TabStop = .intTabStop
                If lblコメント IsNot Nothing Then lblコメント.Visible = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Home opens the calendar. In new mode, Enter (once the date box and the header pass their
    ''' checks) starts a slip: the store is locked, the grid gets its first "*" row, the editing
    ''' keys are set and the cursor enters the grid. Change and delete mode do nothing here; their
    ''' date field is hidden.
    ''' </summary>
    Private Sub txtHDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtHDate.KeyDown

        If e.KeyCode = Keys.Home Then
            Call subShowCalendar(sender)
            If mFrmMCalender.mblnOutFlag Then Exit Sub

        ElseIf e.KeyCode = Keys.Enter Then
            If txtHDate.NnsErrValue Then Exit Sub

            If fncCheck_HeddaKeyValue() = False Then Exit Sub

            Select Case genmMode
                Case 処理Mode.新規
                    With Me
                        .txtTenpo.Enabled = False
                        .cboTenpo.Enabled = False
                    End With
                    ' A grid that already has rows (Enter pressed again) keeps them.
                    If mrsMEISAI.MaxMRows = 0 Then
                        mrsMEISAI.MaxMRows = 1
                        mrsMEISAI.RowHeaders(0, 0, 0).Caption = "*"
                    End If

                    Call sub処理区分Fkey設定(genmMode)
                    mrsMEISAI.Focus()
                    mrsMEISAI.KeyAction(GrapeCity.Win.ElTabelle.MKeyAction.EndEdit)
                    mrsMEISAI.KeyAction(GrapeCity.Win.ElTabelle.MKeyAction.Right)

                Case 処理Mode.変更


                Case 処理Mode.削除


            End Select
        End If

    End Sub

    ''' <summary>
    ''' Each time the box is left, the name is looked up in gdtbTENPO for whatever code it holds.
    ''' </summary>
    Private Sub txtTenpo_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTenpo.Validated
        lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, fncCheck_CInt(txtTenpo.Text))
        lblTenpoNM.Refresh()

    End Sub
    Private Sub txtTanto_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTanto.Validated
        lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(txtTanto.Text))
        lblTantoNM.Refresh()
    End Sub

    ''' <summary>
    ''' Sets each key field to its default when its item's intInit is above 0 or bln初期化 is True. The
    ''' store comes from the processing or default store, and the operator from the signed-in code.
    ''' The date is left blank when strNewSet reads as 0, and is today otherwise. mblnChk_Cancel is
    ''' raised so these writes trigger no checks.
    ''' </summary>
    Private Sub subInit_KeyControl(ByVal bln初期化 As Boolean)

        Dim intI As Integer

        '初期値、項目別
        For intI = KeyCtrl.店舗 To KeyCtrl.発注日付       '発注日付（表示)
            If 0 < gudt項目Data(intI).intInit Or bln初期化 = True Then
                mblnChk_Cancel = True
                Select Case intI
                    Case KeyCtrl.店舗     '店舗
                        If gintIni処理店舗 <> 99999 Then
                            mctrlKey(intI).Text = gintIni処理店舗.ToString
                            lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni処理店舗)
                        Else
                            mctrlKey(intI).Text = gintIni店舗.ToString
                            lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni店舗)
                        End If
                    Case KeyCtrl.担当者     '担当者
                        mctrlKey(intI).Text = glngIni担当者.ToString
                        lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, glngIni担当者)
                    Case KeyCtrl.発注日付     '発注日付
                        If 0 = fncCheck_CInt(gudt項目Data(intI).strNewSet) Then
                            mctrlKey(intI).Text = ""
                        Else
                            mctrlKey(intI).Text = Format(Today, "yyyy/MM/dd")
                        End If
                    Case Else
                        mctrlKey(intI).Text = gudt項目Data(intI).strNewSet        'データセット済
                End Select
            End If
        Next

        mblnChk_Cancel = False

    End Sub

    ''' <summary>
    ''' Focuses the first key field, in KeyCtrl order, whose item has intFocus above 0; when none
    ''' has, the person field gets focus. The flag is up during the move, so leaving the previous
    ''' field raises no check.
    ''' </summary>
    Private Sub subSetFocus_KeyControl()

        Dim intI As Integer

        ''' フォーカスセットのコントロールにセットする
        mblnChk_Cancel = True
        For intI = KeyCtrl.店舗 To KeyCtrl.発注日付       '発注日付（表示)
            If 0 < gudt項目Data(intI).intFocus Then
                mctrlKey(intI).Focus()
                mblnChk_Cancel = False
                Exit Sub
            End If
        Next
        'セット不正の場合は担当者へ
        mctrlKey(KeyCtrl.担当者).Focus()
        mblnChk_Cancel = False

    End Sub

    ''' <summary>
    ''' Reports and focuses the first blank store or person field. A blank date ends the scan
    ''' without a message, so the date is not required here. The store and person codes must then be
    ''' found in the cached tables; any failure focuses the offending field and returns False.
    ''' </summary>
    Private Function fncCheck_HeddaKeyValue() As Boolean
        '空白チェックのみ***************
        Dim intI As Integer
        Dim strMsg As String = ""

        For intI = KeyCtrl.店舗 To KeyCtrl.発注日付     'キーコントロールの添字
            If mctrlKey(intI).Text = "" Then
                Select Case intI
                    Case KeyCtrl.店舗
                        strMsg = "店舗番号の入力がありません"
                        Exit For
                    Case KeyCtrl.担当者
                        strMsg = "担当者の入力がありません"
                        Exit For
                    Case Else
                        Exit For
                End Select
            End If
        Next

        If strMsg <> "" Then
            Call MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            mctrlKey(intI).Focus()
            Return False
        End If

        ' A lookup result of 未登録 counts as unregistered. The store is checked before the person,
        ' and only the first failure is reported.
        If "未登録" = fncGetNM_MyTable(gdtbTENPO, CInt(txtTenpo.Text)) Then
            strMsg = "店舗番号の登録がありません"
            intI = KeyCtrl.店舗
        End If
        If strMsg = "" Then
            If "未登録" = fncGetNM_MyTable(gdtbTANTO, CInt(txtTanto.Text)) Then
                strMsg = "担当者番号の登録がありません"
                intI = KeyCtrl.担当者
            End If
        End If
        If strMsg <> "" Then
            Call MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            mctrlKey(intI).Focus()
            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' Shows the focused key field's guidance (its item's strMemo1), found through the KeyCtrl
    ''' index in its Tag. Once after a successful run, the guidance is skipped so the run's result
    ''' stays on the panel.
    ''' </summary>
    Private Sub HeddaControl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHDate.GotFocus, txtTanto.GotFocus, txtTenpo.GotFocus

        If gblnFlgGuidMsg残す Then
            gblnFlgGuidMsg残す = False
            Exit Sub
        End If

        Dim intI As Integer
        intI = CInt(CType(sender, Control).Tag)

        CntFP.mcntFPstrMsg = gudt項目Data(intI).strMemo1
        Call CntFP.cntsubFP_Disp(5)
        CntFP.Refresh()

    End Sub

    ''' <summary>
    ''' Home opens the store search, master 3 with codes 0 to 999. A search closed without a choice
    ''' returns -1, and the name is restored from the code already typed.
    ''' </summary>
    Private Sub txtTenpo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTenpo.KeyDown
        If e.KeyCode = Keys.Home Then
            Dim intMaster As Integer = 3
            Dim lngKey As Long
            lngKey = fnc検索ByMasterGet(intMaster, lblTenpoNM)
            If -1 < lngKey Then
                txtTenpo.Text = lngKey.ToString
            Else
                lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, fncCheck_CInt(txtTenpo.Text))
            End If
        End If
        lblTenpoNM.Refresh()

    End Sub
    ''' <summary>
    ''' Also runs when the code label is clicked, and does nothing while the store is locked. A
    ''' chosen store moves focus on to the person field.
    ''' </summary>
    Private Sub txtTenpo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTenpo.DoubleClick, lblTenpoCD.Click
        Dim intMaster As Integer = 3
        Dim lngKey As Long

        If txtTenpo.Enabled = False Then Exit Sub

        lngKey = fnc検索ByMasterGet(intMaster, lblTenpoNM)
        If -1 < lngKey Then
            txtTenpo.Text = lngKey.ToString
            txtTanto.Focus()
        Else
            lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, fncCheck_CInt(txtTenpo.Text))
            txtTenpo.Focus()
        End If
        lblTenpoNM.Refresh()

    End Sub
    '
    Private Sub txtTanto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTanto.KeyDown
        ' Home opens the person search with master 14. Unlike the header sign-in with -14, the
        ' choice only fills this field.
        If e.KeyCode = Keys.Home Then
            Dim intMaster As Integer = 14
            Dim lngKey As Long
            lngKey = fnc検索ByMasterGet(intMaster, lblTantoNM)
            If -1 < lngKey Then
                txtTanto.Text = lngKey.ToString
            Else
                lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(txtTanto.Text))
            End If
            lblTantoNM.Refresh()
        End If

    End Sub
    '
    Private Sub txtTanto_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTanto.DoubleClick, lblTantoCD.Click
        Dim intMaster As Integer = 14
        Dim lngKey As Long

        ' Runs for a double-click or a click on the code label; a choice moves focus on to the
        ' date field.
        If txtTanto.Enabled = False Then Exit Sub

        lngKey = fnc検索ByMasterGet(intMaster, lblTantoNM)
        If -1 < lngKey Then
            txtTanto.Text = lngKey.ToString
            txtHDate.Focus()
        Else
            lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(txtTanto.Text))
            txtTanto.Focus()
        End If
        lblTantoNM.Refresh()

    End Sub
    '
    Private Sub cboTenpo_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTenpo.DropDown

        ' The combo is widened over the name label while open, and is shrunk back to end at the
        ' label's left edge when closed or when a choice is made.
        cboTenpo.Width += lblTenpoNM.Width

    End Sub

    Private Sub cboTenpo_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTenpo.DropDownClosed

        cboTenpo.Width = lblTenpoNM.Left - cboTenpo.Left
        txtTanto.Focus()

    End Sub

    Private Sub cboTenpo_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTenpo.SelectionChangeCommitted

        ' SelectedIndex is used as a row index of gdtbTENPO, so the combo's items must follow that
        ' table's row order.
        txtTenpo.Text = gdtbTENPO.Rows(cboTenpo.SelectedIndex).Item("CD").ToString
        lblTenpoNM.Text = gdtbTENPO.Rows(cboTenpo.SelectedIndex).Item("NM").ToString

        cboTenpo.Width = lblTenpoNM.Left - cboTenpo.Left
        txtTanto.Focus()

    End Sub
    '
    Private Sub cboTanto_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTanto.DropDown

        cboTanto.Width += lblTantoNM.Width

    End Sub

    Private Sub cboTanto_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTanto.DropDownClosed

        cboTanto.Width = lblTantoNM.Left - cboTanto.Left
        ' Focus goes to the date field when it is shown (new mode) and back to the person field
        ' when it is hidden.
        If txtHDate.Visible Then txtHDate.Focus() Else txtTanto.Focus()

    End Sub
    '
    Private Sub cboTanto_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTanto.SelectionChangeCommitted

        ' Same row-order rule as the store combo, here with gdtbTANTO.
        txtTanto.Text = gdtbTANTO.Rows(cboTanto.SelectedIndex).Item("CD").ToString
        lblTantoNM.Text = gdtbTANTO.Rows(cboTanto.SelectedIndex).Item("NM").ToString

        cboTanto.Width = lblTantoNM.Left - cboTanto.Left
        If txtHDate.Visible Then txtHDate.Focus() Else txtTanto.Focus()

    End Sub

    Private Sub txtHDate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHDate.DoubleClick, lblHDate.Click

        Call subShowCalendar(txtHDate)
        If mFrmMCalender.mblnOutFlag Then Exit Sub

    End Sub
    '
    Private Sub mrsMEISAI_CellNotify(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.MCellNotifyEventArgs) Handles mrsMEISAI.CellNotify
        ' Clicking a row's delete box flips both the cell and gudtMeisai(row + 1).intDelFlag, then
        ' recomputes the totals, which leave flagged lines out. The line itself stays in the grid
        ' and in the array.
        Dim intMRow As Integer
        intMRow = mrsMEISAI.ActiveMRowIndex
        Select Case e.Name
            Case GrapeCity.Win.ElTabelle.CellNotifyEvents.CheckBoxMouseDownChecked            ' チェックボックスがクリックされたとき発生する

            Case GrapeCity.Win.ElTabelle.CellNotifyEvents.CheckBoxMouseUpChecked              ' チェックボックスから上げられたとき発生する

                If CInt(mrsMEISAI(intMRow, "chkDelete").Value) = 0 Then
                    mrsMEISAI(intMRow, "chkDelete").Value = 1
                    gudtMeisai(intMRow + 1).intDelFlag = 1
                Else
                    mrsMEISAI(intMRow, "chkDelete").Value = 0
                    gudtMeisai(intMRow + 1).intDelFlag = 0
                End If
                Call subTotal_Mrs()

        End Select

    End Sub
    '
    Private Sub mrsMEISAI_EnterEdit(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.MEnterEditEventArgs) Handles mrsMEISAI.EnterEdit
        ' Shows input guidance for the cell being edited. The delete box's text depends on whether
        ' the slip is new or stored.
        Dim strKey As String
        strKey = mrsMEISAI.ActiveCellKey

        If strKey = "JAN" Then
            CntFP.mcntFPstrMsg = "商品コードを入力して下さい。 Homeｷｰ 又は ﾀﾞﾌﾞﾙｸﾘｯｸ で商品検索"
        ElseIf strKey = "SIIRE" Then
            CntFP.mcntFPstrMsg = "仕入先コードを入力して下さい。 Homeｷｰ 又は ﾀﾞﾌﾞﾙｸﾘｯｸ で仕入先検索"
        ElseIf strKey = "KOSU" Then      '数量
            CntFP.mcntFPstrMsg = "数量を入力してください"
        ElseIf strKey = "DKIN" Then      '原単価
            CntFP.mcntFPstrMsg = "原単価を確認、入力して下さい。"
        ElseIf strKey = "UKIN" Then      '売単価
            CntFP.mcntFPstrMsg = "売単価を確認、入力して下さい。"
        ElseIf strKey = "IRISUU" Then      '入り数
            CntFP.mcntFPstrMsg = "商品の入り数を確認、入力して下さい。"
        ElseIf strKey = "KUBN" Then      '通常
            CntFP.mcntFPstrMsg = "通常は 0 、特売は 1 です。"
        ElseIf strKey = "BIKO" Then      '備考
            CntFP.mcntFPstrMsg = "備考を入力出来ます。"
        ElseIf strKey = "NDATE" Then      '納品日
            CntFP.mcntFPstrMsg = "納品日を確認、入力して下さい。"
        ElseIf strKey = "chkDelete" Then
            If genmMode = 処理Mode.新規 Then
                CntFP.mcntFPstrMsg = "この行を取り消す（登録しない）場合、チェックして下さい"
            Else
                CntFP.mcntFPstrMsg = "この行を削除する場合、チェックして下さい"
            End If
        End If
        Call CntFP.cntsubFP_Disp(5)

    End Sub
    '
    Private Sub mrsMEISAI_MRowInserted(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.MRowInsertedEventArgs) Handles mrsMEISAI.MRowInserted


    End Sub

    ''' <summary>
    ''' Left and Right jump between JAN and KOSU, skipping the columns between them. "+" on JAN
    ''' treats the typed number as an EOS code. Home on JAN or SIIRE opens the product or supplier
    ''' search. Nothing happens while the grid has no active row.
    ''' </summary>
    Private Sub mrsMEISAI_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mrsMEISAI.KeyDown
        Dim objFrmEosCode As frmEosCode

        Dim intMRow As Integer = mrsMEISAI.ActiveMRowIndex
        If intMRow < 0 Then Exit Sub       'レコード 0 だと抜ける
        Select Case e.KeyCode
            Case Keys.Left      '左（区切り資料と計算資料セルの移動に有り。隣接セル移動が良い）
                If mrsMEISAI.ActiveCellKey = "KOSU" Then
                    mrsMEISAI.ActiveCellKey = "JAN"
                    e.Handled = True
                End If
            Case Keys.Right
                If mrsMEISAI.ActiveCellKey = "JAN" Then
                    mrsMEISAI.ActiveCellKey = "KOSU"
                    e.Handled = True
                End If
            Case Keys.Add, Keys.Oemplus           'テンキーの"+"を検出
                ' An EOS code with one match is replaced at once by its JAN; several matches open
                ' a chooser. The EOS code is kept in the row's EOS column. The move to KOSU runs
                ' the JAN leave check, and mblnEOS keeps that check from clearing the EOS column.
                If mrsMEISAI.ActiveCellKey = "JAN" AndAlso 0 < CLng(mrsMEISAI.ActiveCell.Text) Then
                    objFrmEosCode = New frmEosCode
                    Dim intRet As Integer = 0
                    intRet = objFrmEosCode.GetJanFromEosCode(CLng(mrsMEISAI.ActiveCell.Text), fncCheck_CInt(txtTenpo.Text), 0)
                    If intRet = 1 Then      '1件
                        mrsMEISAI(intMRow, "EOS").Text = "EOSｺｰﾄﾞ: " & mrsMEISAI.ActiveCell.Text
                        mrsMEISAI.ActiveCell.Text = objFrmEosCode.gstrJan
                        mblnEOS = True
                        mrsMEISAI.ActiveCellKey = "KOSU"
                        mblnEOS = False
                        e.Handled = True
                    ElseIf intRet = 0 Then      'データなし
                        Dim strMsg As String = "このＥＯＳコードはありません"
                        Call MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        e.Handled = True
                    Else            '複数検索
                        If System.Windows.Forms.DialogResult.Yes = objFrmEosCode.ShowDialog Then
                            mrsMEISAI(intMRow, "EOS").Text = "EOSｺｰﾄﾞ: " & mrsMEISAI.ActiveCell.Text
                            mrsMEISAI.ActiveCell.Text = objFrmEosCode.gstrJan
                            mblnEOS = True
                            mrsMEISAI.ActiveCellKey = "KOSU"
                            mblnEOS = False
                            e.Handled = True
                        End If
                    End If
                End If
            Case Keys.Home              'ホーム
                If mrsMEISAI.ActiveCellKey = "JAN" Then
                    Dim objFrmSyohn As New frmSYOHN_SELECT.mFrmSYOHN_SELECT
                    With objFrmSyohn
                        .CommDB = gobjCommDB
                        .mintInKaisya = gintIni会社
                        .mintInTENPO = fncCheck_CInt(txtTenpo.Text)
                        .mblnMultiSelect = False
                        .mbln初期表示 = False
                        .mblnTaxMode = True                     '税額計算項目が画面に表示された状態で起動される
                        .mintSyohnTenpoLock = gintSyohnTenpoLock
                    End With
                    objFrmSyohn.ShowDialog()
                    Me.Refresh()
                    ' Only the first selected product is used. Moving the cursor to KOSU runs the
                    ' JAN leave check, which reads that product.
                    If objFrmSyohn.mblnOutFlag Then
                        mrsMEISAI.ActiveCell.Text = objFrmSyohn.mudtOutSYOHN(0).lngCD.ToString
                        mrsMEISAI.ActiveCellKey = "KOSU"
                        e.Handled = True
                    End If

                End If
                ' Supplier search uses master 8 with codes 1 to 999999; the chosen code goes into
                ' the cell and the cursor moves to KOSU.
                If mrsMEISAI.ActiveCellKey = "SIIRE" Then
                    Dim intMaster As Integer = 8
                    Dim intKey As Integer
                    intKey = fnc検索ByMasterGet(intMaster)
                    If -1 < intKey Then
                        mrsMEISAI.ActiveCell.Text = intKey.ToString
                        mrsMEISAI.Focus()
                        mrsMEISAI.ActiveCellKey = "KOSU"
                    End If
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Uses the x position saved at MouseDown to tell whether a double-click fell on the JAN or the
    ''' SIIRE column, and opens the matching search. The active cell key must agree with that
    ''' column.
    ''' </summary>
    Private Sub mrsMEISAI_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mrsMEISAI.DoubleClick
        Dim intI As Integer

        'クリック位置がJANコード欄内の時、商品画面出力
        If 0 < mrsMEISAI.MaxMRows Then
            If mrsMEISAI.ActiveCellKey = "JAN" Then
                intI = 1
            Else
                intI = 0
            End If
        Else
            intI = 0
        End If

        ' intI And the Boolean range test works bitwise: True converts to -1, so 1 And -1 gives 1
        ' and the search opens, while 1 And 0 or 0 And -1 give 0.
        If intI And (mintPosX1_mrsJAN < mintMouseX And mintMouseX < mintPosX2_mrsJAN) Then
            Dim objFrmSyohn As New frmSYOHN_SELECT.mFrmSYOHN_SELECT
            With objFrmSyohn
                .CommDB = gobjCommDB
                .mintInKaisya = gintIni会社
                .mintInTENPO = fncCheck_CInt(txtTenpo.Text)
                .mblnMultiSelect = False
                .mbln初期表示 = False
                .mblnTaxMode = True                     '税額計算項目が画面に表示された状態で起動される
                .mintSyohnTenpoLock = gintSyohnTenpoLock
            End With

            objFrmSyohn.ShowDialog()
            Me.Refresh()
            If objFrmSyohn.mblnOutFlag Then
                mrsMEISAI.ActiveCell.Text = objFrmSyohn.mudtOutSYOHN(0).lngCD.ToString
                mrsMEISAI.ActiveCellKey = "KOSU"
            End If

        End If

        'クリック位置が仕入先コード欄内の時、仕入先検索画面出力
        If 0 < mrsMEISAI.MaxMRows Then
            If mrsMEISAI.ActiveCellKey = "SIIRE" Then
                intI = 1
            Else
                intI = 0
            End If
        Else
            intI = 0
        End If
        If intI And (mintPosX1_mrsSIIRE < mintMouseX And mintMouseX < mintPosX2_mrsSIIRE) Then
            Dim intMaster As Integer = 8
            Dim intKey As Integer
            intKey = fnc検索ByMasterGet(intMaster)
            If -1 < intKey Then
                mrsMEISAI.ActiveCell.Text = intKey.ToString
                mrsMEISAI.Focus()
                mrsMEISAI.ActiveCellKey = "KOSU"
            End If
        End If

    End Sub


    ''' <summary>
    ''' Checks the cell being left. On success it writes the line back into the row and recomputes
    ''' the totals; a refusal sets Cancel and keeps the cursor in the cell. Every MoveStatus other
    ''' than 10 is passed on as bln矢印key True.
    ''' </summary>
    Private Sub mrsMEISAI_LeaveCell(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.MLeaveCellEventArgs) Handles mrsMEISAI.LeaveCell

        '4.フォーカス移動制御
        Dim intMRow As Integer
        Dim blnLeave As Boolean
        intMRow = mrsMEISAI.ActiveMRowIndex

        blnLeave = False
        If e.MoveStatus <> 10 Then blnLeave = True

        If fncCheckSet_MrsValue(sender, blnLeave) Then
            Call subDisp_MeisaiArray(intMRow)
            Call subTotal_Mrs()
        Else
            e.Cancel = True
        End If

    End Sub
    ''' <summary>
    ''' Runs the same check when the grid loses focus, always with bln矢印key True. On refusal, focus
    ''' returns to the grid unless the active row is the trailing "*" row.
    ''' </summary>
    Private Sub mrsMEISAI_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles mrsMEISAI.Validated
        Dim intMRow As Integer
        Dim blnLeave As Boolean
        blnLeave = True
        intMRow = mrsMEISAI.ActiveMRowIndex

        If intMRow < 0 Then Exit Sub       'レコード 0 だと抜ける
        If fncCheckSet_MrsValue(sender, blnLeave) Then
            Call subDisp_MeisaiArray(intMRow)
            Call subTotal_Mrs()

        Else
            If intMRow + 1 < mrsMEISAI.MaxMRows Then
                mrsMEISAI.Focus()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Checks the active cell by its key and stores it into gudtMeisai(row + 1), returning False to
    ''' keep the cursor there. JAN reads the product, supplier and prices and may add a row. SIIRE
    ''' replaces the supplier. KOSU, DKIN and UKIN go through their subs. KUBN values above 1 are
    ''' refused. NDATE must pass the date check. BIKO is stored as typed.
    ''' </summary>
    Private Function fncCheckSet_MrsValue(ByVal sender As Object, ByVal bln矢印key As Boolean) As Boolean

        Dim intMRow As Integer

        Dim strMsg As String = ""

        Dim strNyuuka As String

        intMRow = mrsMEISAI.ActiveMRowIndex

        strNyuuka = ""

        ' Row indexes from gintMaxGYO up are refused and the typed value is cleared.
        If gintMaxGYO <= intMRow Then     'データの存在しないケースでtxtTenpoにて入力を終える
            strMsg = "登録は最大 " & gintMaxGYO & "行までです。  追加出来ません。"
            Call MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            mrsMEISAI.KeyAction(GrapeCity.Win.ElTabelle.MKeyAction.Delete)
            Return False
        End If

        ' The arrays keep at least one element beyond the last grid row; for example, with
        ' elements 0 to 5 and six rows they grow to 0 to 11.
        If gudtMeisai.Length <= mrsMEISAI.MaxMRows Then
            ReDim Preserve gudtMeisai(mrsMEISAI.MaxMRows + 5)
            ReDim Preserve gudtIniValue(mrsMEISAI.MaxMRows + 5)
        End If

        Dim intWork As Integer
        Dim objFrmSyohn_Q As FrmSyohn_Quick.frmQuickSyohn

        Select Case mrsMEISAI.ActiveCellKey
            Case "JAN"
                If Me.mrsMEISAI.ActiveCell.Text = "0" Then            '次の行に行かせない為
                    If intMRow = mrsMEISAI.MaxMRows - 1 Then
                        '最後の行ならば参照可能
                        Return True
                    Else
                        Return False
                    End If
                End If
                ' A negative result refuses the cell; a non-negative result is kept for the quick
                ' product form.
                intWork = fncCheckJAN_Tool(mrsMEISAI.ActiveCell.Text, mblnChk_Cancel)      'RETYRNでmudtMasterInfoにEOSCODEは取得済
                If intWork < 0 Then Return False
                ' A JAN already stored for this line is not read again when leaving by arrow key
                ' or when the line has no error flag, so its prices and supplier stay as edited.
                If gudtMeisai(intMRow + 1).lngJAN = CLng(mrsMEISAI.ActiveCell.Text) Then
                    If bln矢印key = True Or gudtMeisai(intMRow + 1).intERFLAG = 0 Then
                        Return True
                    End If
                End If
                ' A newly typed JAN clears EOS text left from an earlier EOS lookup.
                If mblnEOS = False And gudtMeisai(intMRow + 1).lngJAN <> CLng(mrsMEISAI.ActiveCell.Text) Then
                    mrsMEISAI(intMRow, "EOS").Text = ""
                End If
                strNyuuka = fncCell_JAN(intMRow)

                ' An unknown product opens the quick product form, unless checks are silenced,
                ' preloaded with the store, the operator and this line's current prices. After a
                ' registration there, the product is read again; closing the form without one
                ' refuses the cell.
                If strNyuuka = gstrMsg商品未登録 AndAlso mblnChk_Cancel = False Then
                    '表示位置
                    Dim PosXY As System.Drawing.Point
                    PosXY.X = 463
                    PosXY.Y = 233
                    objFrmSyohn_Q = New FrmSyohn_Quick.frmQuickSyohn
                    With objFrmSyohn_Q
                        .Location = PosXY
                        .gintInTenpo = fncCheck_CInt(txtTenpo.Text)
                        .glngInTanto = fncCheck_CLng(txtTanto.Text)
                        .gudtInSiire.mintCD = 0
                        .gudtInSiire.mstrNM = ""
                        .gudtInSiire.mintSOUGAKU = 0
                        .glngInCD = mrsMEISAI.ActiveCell.Text                       '商品
                        .gintInMaker = intWork      'メーカーコードが入っているので引数とは違う
                        .gstrInPGMID = gstrPGMID
                        .gintIn端数処理 = gint端数処理
                        .gblnInAllTenpo = gblnInAllTenpo
                        .gintInKinkyu = 1
                        .gdecInDKIN = gudtMeisai(intMRow + 1).decDKIN
                        .gdecInDKINS = gudtMeisai(intMRow + 1).decDKINS
                        .gdecInUKIN = gudtMeisai(intMRow + 1).decUKIN
                        .gdecInUKINS = gudtMeisai(intMRow + 1).decUKINS
                        .gintInSyohnTenpoLock = gintSyohnTenpoLock
                        .CommDB = gobjCommDB
                        .gdtbBUMON = gdtbBUMON
                        .gdtbSIIRE = gdtbSIIRE
                        .gdtbTENPO = gdtbTENPO
                        .gFrmMs_Get = gFrmMs_Get
                    End With
                    objFrmSyohn_Q.ShowDialog()
                    Me.Refresh()
                    If objFrmSyohn_Q.gblnOutFlag = True Then
                        strNyuuka = fncCell_JAN(intMRow)
                    Else
                        Return False
                    End If
                End If
                ' The 発注外 supplier text is only a warning: the line is kept, coloured orange and
                ' its error flag cleared. Any other text refuses the cell. While checks are
                ' silenced, the text is neither shown nor used to refuse.
                If strNyuuka <> "" Then 'キャンセルの際はフォーカスの移動が既にされている為
                    If mblnChk_Cancel = False Then
                        Call MessageBox.Show(strNyuuka, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        If strNyuuka = gstrMsg発注外仕入先 Then
                            mrsMEISAI.MRows(intMRow).BackColor = Color.Orange
                            gudtMeisai(intMRow + 1).intERFLAG = 0
                        Else
                            Return False
                        End If
                    End If
                Else
                    ' An orange line that now reads without a message turns GreenYellow and has
                    ' its error flag cleared.
                    If mrsMEISAI.MRows(intMRow).BackColor = Color.Orange Then
                        mrsMEISAI.MRows(intMRow).BackColor = Color.GreenYellow
                        gudtMeisai(intMRow + 1).intERFLAG = 0
                    End If
                End If
                ' Filling the "*" row numbers it and appends a new "*" row; for example, with
                ' three rows, leaving row 2 sets its header to 3 and makes four rows.
                If intMRow + 1 = mrsMEISAI.MaxMRows Then
                    mrsMEISAI.RowHeaders(intMRow, 0, 0).Caption = (intMRow + 1).ToString
                    mrsMEISAI.MaxMRows += 1
                    mrsMEISAI.RowHeaders(mrsMEISAI.MaxMRows - 1, 0, 0).Caption = "*"
                End If

            Case "SIIRE"
                If mrsMEISAI.ActiveCell.Text = "0" Then            '次の行に行かせない為
                    If intMRow = mrsMEISAI.MaxMRows - 1 Then
                        '最後の行ならば参照可能
                        Return True
                    Else
                        Return False
                    End If
                End If
                ' An unchanged supplier code is kept under the same rule as an unchanged JAN.
                If gudtMeisai(intMRow + 1).intSIIRE = CInt(mrsMEISAI.ActiveCell.Text) Then
                    If bln矢印key = True Or gudtMeisai(intMRow + 1).intERFLAG = 0 Then
                        Return True
                    End If
                End If
                If fncSet_CellSiire(intMRow) = False Then
                    Return False
                End If
                ' An orange line whose new supplier is accepted is checked again for the order
                ' stop date, the product and the department before it turns GreenYellow.
                If mrsMEISAI.MRows(intMRow).BackColor = Color.Orange Then
                    If fncCheckDataCorrect(intMRow) Then
                        mrsMEISAI.MRows(intMRow).BackColor = Color.GreenYellow
                        gudtMeisai(intMRow + 1).intERFLAG = 0
                    End If
                End If

            Case "KOSU"     'kazu
                subCell_KOSU(intMRow, mrsMEISAI.ActiveCell.Text)

            Case "DKIN"    'genkatanka
                subCell_DKIN(intMRow, mrsMEISAI.ActiveCell.Text)

            Case "UKIN"    'uritanka
                subCell_UKIN(intMRow, mrsMEISAI.ActiveCell.Text)

            Case "IRISUU"     'iri
                '商品を読んだ時にセットする

            Case "KUBN"    'tujou
                If 1 < CInt(mrsMEISAI.ActiveCell.Text) Then
                    strMsg = "0:通常   1:特売      を入力して下さい"
                    Call MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
                gudtMeisai(intMRow + 1).intKUBN = mrsMEISAI.ActiveCell.Text

            Case "NDATE"    'nouhinbi
                Dim strDate As String = ""
                ' An empty result refuses the cell; otherwise the returned text replaces the cell
                ' and its numeric value is stored.
                strDate = fcCheckDate(mrsMEISAI.ActiveCell.Text)
                If strDate <> "" Then
                    mrsMEISAI.ActiveCell.Text = strDate
                    gudtMeisai(intMRow + 1).intNDATE = fncCheck_CInt(strDate)
                Else
                    Return False
                End If

            Case "BIKO"
                gudtMeisai(intMRow + 1).strMEMO1 = mrsMEISAI.ActiveCell.Text
        End Select

        Return True

    End Function

    ''' <summary>
    ''' Reads the product in the active cell and fills line row + 1 from the masters, returning an
    ''' empty text on success or a message text. The checks run in this order: order stop date,
    ''' product, department, the product's supplier, tax division. The 発注外 supplier text is returned
    ''' only after the line is filled, which lets fncCheckSet_MrsValue keep such a line.
    ''' </summary>
    Private Function fncCell_JAN(ByVal intMRow As Integer) As String
        Dim intHDate As Integer = 0
        ' A new slip checks against the date in the header; a read line uses its own stored order
        ' date.
        If genmMode = 処理Mode.新規 Then
            intHDate = fncCheck_CInt(txtHDate.Text)
        Else
            intHDate = gudtMeisai(intMRow + 1).intHDATE
        End If

        gobjSYOHN_H.sub発注商品_Clear_All()
        With gobjSYOHN_H
            .mudtSYOHN_H(0).mintKAISYA = gintIni会社
            .mudtSYOHN_H(0).mintTENPO = fncCheck_CInt(txtTenpo.Text)
            .mudtSYOHN_H(0).mlngCD = mrsMEISAI.ActiveCell.Text
            ' A stop date of 0 never stops the product; otherwise the product is refused when its
            ' stop date is on or before the order date.
            If gobjSYOHN_H.fnc発注商品_get Then
                '発注中止のチェック
                If (gobjSYOHN_H.mudtSYOHN_H(0).mintHATDATE > 0) AndAlso (gobjSYOHN_H.mudtSYOHN_H(0).mintHATDATE <= intHDate) Then
                    Return "発注停止の商品です。"
                End If
            End If
        End With

        '存在チェック

        gobjSYOHN.mudtSYOHN = New mclsSYOHN.Data(0) {}
        With gobjSYOHN
            .mudtSYOHN(0).mintKAISYA = gintIni会社
            .mudtSYOHN(0).mintTENPO = fncCheck_CInt(txtTenpo.Text)
            .mudtSYOHN(0).mlngCD = mrsMEISAI.ActiveCell.Text
            If gobjSYOHN.fnc商品_get() = False Then
                Return gstrMsg商品未登録
            End If
        End With

        gobjBumon.mudtBUMON = New mclsBUMON.Data(0) {}
        gobjBumon.mudtBUMON(0).mintKAISYA = gintIni会社
        gobjBumon.mudtBUMON(0).mintCD = gobjSYOHN.mudtSYOHN(0).mintBUMON
        If gobjBumon.fnc部門_get = False Then
            Return gstrMsg部門未登録
        End If

        gobjSiire.mudtSIIRE = New mclsSIIRE.Data(0) {}
        gobjSiire.mudtSIIRE(0).mintKAISYA = gintIni会社
        gobjSiire.mudtSIIRE(0).mintCD = gobjSYOHN.mudtSYOHN(0).mintSIIRE
        If gobjSiire.fnc仕入先_get = False Then
            Return gstrMsg仕入先未登録
        End If

        '入り数
        If 0 < gobjSYOHN.mudtSYOHN(0).mdecIRISUU Then
            ' The pack quantity is the master's when above 0, and 0 otherwise.
            mrsMEISAI(intMRow, "IRISUU").Value = gobjSYOHN.mudtSYOHN(0).mdecIRISUU
        Else
            mrsMEISAI(intMRow, "IRISUU").Value = 0
        End If

        ' The tax division is 1 for any supplier with mintSOUGAKU 1. Otherwise it is the product's
        ' own, except that a product value of 9 takes the department's.
        Dim intTAXKUBN As Integer

        '仕入税区分調整（帳合仕入先は全て内税）****
        If gobjSiire.mudtSIIRE(0).mintSOUGAKU = 1 Then
            intTAXKUBN = 1
        Else
            '商品マスター仕入税区分　９（帳合仕入先に従う）時の対応
            If gobjSYOHN.mudtSYOHN(0).mintSIRTAX = 9 Then
                intTAXKUBN = gobjBumon.mudtBUMON(0).mintSIRTAX
            Else
                intTAXKUBN = gobjSYOHN.mudtSYOHN(0).mintSIRTAX
            End If
        End If
        '''''''

        Select Case intTAXKUBN
            ' Division 0 remembers the master's DKIN and UKIN as the prices first shown, and
            ' divisions 1 and 2 remember DKINS and UKINS; subCell_DKIN and subCell_UKIN compare
            ' typed prices with these. Any other division refuses the product.
            Case 0  '税込み
                gudtIniValue(intMRow + 1).decDKINN = gobjSYOHN.mudtSYOHN(0).mdecDKIN
                gudtIniValue(intMRow + 1).decUKINN = gobjSYOHN.mudtSYOHN(0).mdecUKIN

            Case 1, 2  '税内（帳合前あり、前外）
                gudtIniValue(intMRow + 1).decDKINN = gobjSYOHN.mudtSYOHN(0).mdecDKINS
                gudtIniValue(intMRow + 1).decUKINN = gobjSYOHN.mudtSYOHN(0).mdecUKINS

            Case Else
                Return gstrMsg税区分不正

        End Select

        ' A blank delivery date is filled. The first row gets the date from fncGet納品日 for the
        ' supplier (for example, 12345678 shows as 1234/56/78); later rows copy the row above.
        If mrsMEISAI(intMRow, "NDATE").Text = "" Then
            If intMRow = 0 Then     '次の日付を求める。
                Dim intNDATE As Integer = 0
                intNDATE = fncGet納品日(gobjSiire.mudtSIIRE(0))
                mrsMEISAI(intMRow, "NDATE").Text = Format(intNDATE, "0000/00/00")
            Else
                mrsMEISAI(intMRow, "NDATE").Text = mrsMEISAI(intMRow - 1, "NDATE").Text     '詰める
            End If
        End If

        ' The resolved tax division replaces the product's own, so subSet_MeisaiArray stores it as
        ' the line's intTAXKUBN.
        gobjSYOHN.mudtSYOHN(0).mintSIRTAX = intTAXKUBN   'KEIGENを呼ぶ時加算する
        Call subSet_MeisaiArray(intMRow, gobjSYOHN.mudtSYOHN(0), gobjSiire.mudtSIIRE(0), gobjBumon.mudtBUMON(0).mintGRUP)

        If gobjSiire.mudtSIIRE(0).mintHAKUBN = 1 Then
            Return gstrMsg発注外仕入先
        End If

        Return ""

    End Function

    ''' <summary>
    ''' Replaces the line's supplier with the code in the active cell. A supplier with mintHAKUBN 0
    ''' is stored with its name. Any other value marks the line orange with error flag 1 and is
    ''' refused, and so is an unknown code. Messages are skipped while checks are silenced, but the
    ''' result is False either way.
    ''' </summary>
    Private Function fncSet_CellSiire(ByVal intMRow As Integer) As Boolean
        Dim blnRtn As Boolean
        Dim strMsg As String = ""

        gobjSiire.mudtSIIRE = New mclsSIIRE.Data(0) {}
        gobjSiire.mudtSIIRE(0).mintKAISYA = gintIni会社
        gobjSiire.mudtSIIRE(0).mintCD = mrsMEISAI.ActiveCell.Text
        blnRtn = gobjSiire.fnc仕入先_get()
        If blnRtn = True Then
            '取引区分チェック
            If gobjSiire.mudtSIIRE(0).mintHAKUBN = 0 Then
                With gudtMeisai(intMRow + 1)
                    .intSIIRE = CInt(mrsMEISAI.ActiveCell.Text)
                    .strSIIRENM = gobjSiire.mudtSIIRE(0).mstrNM
                End With
            Else
                strMsg = gstrMsg発注外仕入先
                mrsMEISAI.MRows(intMRow).BackColor = Color.Orange
                gudtMeisai(intMRow + 1).intERFLAG = 1
            End If
        Else
            strMsg = gstrMsg仕入先未登録
        End If

        If strMsg <> "" Then
            If mblnChk_Cancel = False Then
                Call MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Only stores the quantity; the leave handler recomputes the totals afterwards.
    ''' </summary>
    Private Sub subCell_KOSU(ByVal intMRow As Integer, ByVal decKOSU As Decimal)

        Dim intMrs As Integer
        intMrs = intMRow + 1

        gudtMeisai(intMrs).decKOSU = decKOSU

    End Sub

    ''' <summary>
    ''' Stores a typed cost price into the field the line displays and derives the other one.
    ''' Division 0 edits decDKIN and computes decDKINS with fncGet税込額. Division 1 edits decDKINS and
    ''' computes decDKIN with fncGet税抜額. Division 2 sets both. A value equal to decDKINN, remembered
    ''' by fncCell_JAN, restores the master's paired price instead of recomputing it. An unchanged
    ''' value returns at once.
    ''' </summary>
    Private Sub subCell_DKIN(ByVal intMRow As Integer, ByVal decDKINN As Decimal)
        '原単価からmudtTENPOの原単価に税込み、税抜きとも計算する
        Dim intMrs As Integer
        intMrs = intMRow + 1

        With gudtMeisai(intMrs)
            Select Case .intTAXKUBN
                Case 0  '税込み
                    If .decDKIN = decDKINN Then Exit Sub
                    .decDKIN = decDKINN
                    If gudtIniValue(intMrs).decDKINN = decDKINN Then       '単価の変更が無い時、初期値をセットする
                        .decDKINS = gudtIniValue(intMrs).decDKINS
                    Else
                        .decDKINS = fncGet税込額(.decDKIN, gint端数処理, .intBUMON)
                    End If

                Case 1  '税内  二つの設定
                    If .decDKINS = decDKINN Then Exit Sub
                    .decDKINS = decDKINN
                    If gudtIniValue(intMrs).decDKINN = decDKINN Then       '単価の変更が無い時、初期値をセットする
                        .decDKIN = gudtIniValue(intMrs).decDKIN
                    Else
                        .decDKIN = fncGet税抜額(.decDKINS, gint端数処理, .intBUMON)
                    End If

                Case 2  '非課税
                    .decDKINS = decDKINN
                    .decDKIN = decDKINN

                Case Else
                    Dim strMsg As String
                    strMsg = "税区分データが不正です。  TAXKUBN = " & .intTAXKUBN.ToString
                    Call MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End Select
        End With

    End Sub

    ''' <summary>
    ''' Same rules as subCell_DKIN, applied to the selling-price fields decUKIN and decUKINS.
    ''' </summary>
    Private Sub subCell_UKIN(ByVal intMRow As Integer, ByVal decUKINN As Decimal)
        '売単価からmudtTENPOの売単価に税込み、税抜きとも計算する
        Dim intMrs As Integer
        intMrs = intMRow + 1

        With gudtMeisai(intMrs)
            Select Case .intTAXKUBN
                Case 0  '税込み
                    If .decUKIN = decUKINN Then Exit Sub
                    .decUKIN = decUKINN

                    If gudtIniValue(intMrs).decUKINN = decUKINN Then
                        .decUKINS = gudtIniValue(intMrs).decUKINS
                    Else
                        .decUKINS = fncGet税込額(.decUKIN, gint端数処理, .intBUMON)
                    End If

                Case 1  '税内  二つの設定
                    If .decUKINS = decUKINN Then Exit Sub
                    .decUKINS = decUKINN

                    If gudtIniValue(intMrs).decUKINN = decUKINN Then
                        .decUKIN = gudtIniValue(intMrs).decUKIN
                    Else
                        .decUKIN = fncGet税抜額(.decUKINS, gint端数処理, .intBUMON)
                    End If

                Case 2  '非課税
                    .decUKINS = decUKINN
                    .decUKIN = decUKINN

                Case Else
                    Dim strMsg As String
                    strMsg = "税区分データが不正です。  TAXKUBN = " & .intTAXKUBN.ToString
                    Call MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End Select
        End With
    End Sub
    '
    Private Sub subSet_MeisaiArray(ByVal intMRow As Integer, ByVal udtSYOHN As mclsSYOHN.Data, ByVal udtSIIRE As mclsSIIRE.Data, ByVal intGRUP As Integer)

        '商品マスターよりデータをセット

        Dim intMrs As Integer

        ' Copies master data into line row + 1. The store, operator, delivery date and memo are
        ' read from the screen.
        intMrs = intMRow + 1        '配列添字

        With gudtMeisai(intMrs)
            .intTENPO = fncCheck_CInt(txtTenpo.Text)          '共通事項セット　日付）
            .intSDATE = CInt(Format(Today, "yyyyMMdd"))
            .intNDATE = fncCheck_CInt(mrsMEISAI(intMRow, "NDATE").Text)
            .lngJAN = udtSYOHN.mlngCD       'ｶｰｿﾙでのCD変更がある為
            .strJANNM = udtSYOHN.mstrNM
            .intBUNRI = intGRUP             'BUMONの取得が別SQL（読込件数の多いクエリーに結合しない方が早い）
            .intBUMON = udtSYOHN.mintBUMON  'KEIGENを呼ぶ時SET
            .intSIIRE = udtSYOHN.mintSIIRE  'KEIGENを呼ぶ時SET
            .strSIIRENM = udtSIIRE.mstrNM
            .lngTANTO = fncCheck_CLng(txtTanto.Text)
            .intHAHOU = udtSIIRE.mintHAHOU
            .intIKUBN = udtSYOHN.mintITAK
            .intTAXKUBN = udtSYOHN.mintSIRTAX      'KEIGENを呼ぶ時SET
            .decUKIN = udtSYOHN.mdecUKIN           'KEIGENを呼ぶ時SET
            .decUKINS = udtSYOHN.mdecUKINS         'KEIGENを呼ぶ時SET
            .decDKIN = udtSYOHN.mdecDKIN           'KEIGENを呼ぶ時SET
            .decDKINS = udtSYOHN.mdecDKINS         'KEIGENを呼ぶ時SET
            .strMEMO1 = mrsMEISAI(intMRow, "BIKO").Text
            ' The order date, memo 2, error flag and the two numbers are reset only for new slips
            ' and typed lines, meaning rows at or beyond gintReadMax. A line read from a stored
            ' slip keeps its own values.
            If genmMode = 処理Mode.新規 Or intMRow >= gintReadMax Then
                .intHDATE = fncCheck_CInt(txtHDate.Text)
                .strMEMO2 = ""
                .intERFLAG = 0
                .intKOSI = 0
                .intHTNO = 0
            End If
            .intTNMTNO = gintIni端末
            .strPGMID = gstrPGMID
        End With

        ' The master prices become the line's initial prices for subCell_DKIN and subCell_UKIN.
        gudtIniValue(intMRow + 1).decDKIN = udtSYOHN.mdecDKIN
        gudtIniValue(intMRow + 1).decDKINS = udtSYOHN.mdecDKINS
        gudtIniValue(intMRow + 1).decUKIN = udtSYOHN.mdecUKIN
        gudtIniValue(intMRow + 1).decUKINS = udtSYOHN.mdecUKINS

    End Sub

    ''' <summary>
    ''' Copies line row + 1 back into the row's cells, showing decDKIN and decUKIN for division 0
    ''' and decDKINS and decUKINS otherwise. KUBN and NDATE are not written back.
    ''' </summary>
    Private Sub subDisp_MeisaiArray(ByVal intMRow As Integer)

        Dim intMrs As Integer
        intMrs = intMRow + 1

        With mrsMEISAI
            .Item(intMRow, "JAN").Value = gudtMeisai(intMrs).lngJAN
            .Item(intMRow, "JAN_NM").Value = gudtMeisai(intMrs).strJANNM
            .Item(intMRow, "SIIRE").Value = gudtMeisai(intMrs).intSIIRE
            .Item(intMRow, "SIIRE_NM").Value = gudtMeisai(intMrs).strSIIRENM
            .Item(intMRow, "KOSU").Value = gudtMeisai(intMrs).decKOSU
            .Item(intMRow, "BIKO").Value = gudtMeisai(intMrs).strMEMO1
            If gudtMeisai(intMrs).intTAXKUBN = 0 Then
                .Item(intMRow, "DKIN").Value = gudtMeisai(intMrs).decDKIN
                .Item(intMRow, "UKIN").Value = gudtMeisai(intMrs).decUKIN
            Else
                .Item(intMRow, "DKIN").Value = gudtMeisai(intMrs).decDKINS
                .Item(intMRow, "UKIN").Value = gudtMeisai(intMrs).decUKINS
            End If

        End With

    End Sub

    ''' <summary>
    ''' Writes line intIndex, just read from a stored slip, into the "*" row and appends a new "*"
    ''' row. A missing or deleted product shows the 未登録 text with a pack quantity of 1, and an
    ''' unknown supplier also shows its 未登録 text. A set error flag colours the row orange, and the
    ''' line's prices become its initial prices.
    ''' </summary>
    Private Sub sub表示MrsGrid(ByVal udtkey As Data_Key, ByVal intIndex As Integer)

        Dim intMRow As Integer      'ＭＲＯＷ[添字]
        Dim blnRtn As Boolean

        intMRow = mrsMEISAI.MaxMRows - 1      'ＭＲＯＷ[添字] ２行目より（JANコード連続入力対応）

        'データをセット
        With mrsMEISAI
            .Item(intMRow, "JAN").Value = gudtMeisai(intIndex).lngJAN
            .Item(intMRow, "SIIRE").Value = gudtMeisai(intIndex).intSIIRE
            .Item(intMRow, "KOSU").Value = gudtMeisai(intIndex).decKOSU
            If gudtMeisai(intIndex).intTAXKUBN = 0 Then
                .Item(intMRow, "DKIN").Value = gudtMeisai(intIndex).decDKIN
                .Item(intMRow, "UKIN").Value = gudtMeisai(intIndex).decUKIN
            Else
                .Item(intMRow, "DKIN").Value = gudtMeisai(intIndex).decDKINS
                .Item(intMRow, "UKIN").Value = gudtMeisai(intIndex).decUKINS
            End If
            .Item(intMRow, "KUBN").Value = gudtMeisai(intIndex).intKUBN
            .Item(intMRow, "NDATE").Value = Format(gudtMeisai(intIndex).intNDATE, "0000/00/00")
            .Item(intMRow, "BIKO").Value = gudtMeisai(intIndex).strMEMO1
        End With


        gobjSYOHN.mudtSYOHN = New clsSYOHN.mclsSYOHN.Data(0) {}

        With gobjSYOHN
            .mudtSYOHN(0).mintKAISYA = gintIni会社
            .mudtSYOHN(0).mintTENPO = udtkey.intTENPO
            .mudtSYOHN(0).mlngCD = gudtMeisai(intIndex).lngJAN
            blnRtn = gobjSYOHN.fnc商品_get()
            If blnRtn = True And .mudtSYOHN(0).mintDELDATE = 0 Then
                mrsMEISAI.Item(intMRow, "JAN_NM").Value = .mudtSYOHN(0).mstrNM
                mrsMEISAI.Item(intMRow, "IRISUU").Value = .mudtSYOHN(0).mdecIRISUU
            Else
                mrsMEISAI.Item(intMRow, "JAN_NM").Value = gstrMsg商品未登録
                mrsMEISAI.Item(intMRow, "IRISUU").Value = 1                  '入り数
            End If
        End With

        ''仕入先ＭＮ読込
        Dim strSiire As String
        strSiire = fncGetNM_MyTable(gdtbSIIRE, gudtMeisai(intIndex).intSIIRE)
        If "未登録" <> strSiire Then
            With mrsMEISAI
                .Item(intMRow, "SIIRE_NM").Value = strSiire
            End With
        Else
            With mrsMEISAI
                .Item(intMRow, "SIIRE_NM").Value = gstrMsg仕入先未登録
            End With
        End If

        If gudtMeisai(intIndex).intERFLAG <> 0 Then
            mrsMEISAI.MRows(intMRow).BackColor = Color.Orange
        End If

        gudtIniValue(intIndex).decDKIN = gudtMeisai(intIndex).decDKIN
        gudtIniValue(intIndex).decDKINS = gudtMeisai(intIndex).decDKINS
        gudtIniValue(intIndex).decUKIN = gudtMeisai(intIndex).decUKIN
        gudtIniValue(intIndex).decUKINS = gudtMeisai(intIndex).decUKINS
        mrsMEISAI.RowHeaders(intMRow, 0, 0).Caption = (intMRow + 1).ToString

        mrsMEISAI.MaxMRows += 1
        mrsMEISAI.RowHeaders(mrsMEISAI.MaxMRows - 1, 0, 0).Caption = "*"

    End Sub
    ''' <summary>
    ''' Recomputes the quantity, cost and selling totals over every row except the trailing "*" row,
    ''' leaving out lines flagged for deletion. Each line uses the same price pair its cells show.
    ''' For example, quantities 3 at 100 and 2 at 50 give 5 and 400. Totals are shown with thousands
    ''' separators and no decimals.
    ''' </summary>
    Private Sub subTotal_Mrs()

        Dim decK As Decimal = 0
        Dim decD As Decimal = 0
        Dim decU As Decimal = 0
        Dim intMRow As Integer      'ＭＲＯＷ[添字]

        Dim intI As Integer

        For intMRow = 0 To mrsMEISAI.MaxMRows - 2     '０から（行数 - 1 + テール行[添字]）の間くり返し             '２行目より（JANコード連続入力対応）

            intI = intMRow + 1

            If gudtMeisai(intI).intDelFlag = 0 Then
                decK = decK + gudtMeisai(intI).decKOSU
                If gudtMeisai(intI).intTAXKUBN = 0 Then
                    decD += gudtMeisai(intI).decDKIN * gudtMeisai(intI).decKOSU
                    decU += gudtMeisai(intI).decUKIN * gudtMeisai(intI).decKOSU
                Else
                    decD += gudtMeisai(intI).decDKINS * gudtMeisai(intI).decKOSU
                    decU += gudtMeisai(intI).decUKINS * gudtMeisai(intI).decKOSU
                End If
            End If
        Next

        With Me
            .lblTkosu.Text = Format(decK, "##,###,###,##0")
            .lblTDkei.Text = Format(decD, "##,###,###,##0")
            .lblTUkei.Text = Format(decU, "##,###,###,##0")
        End With

    End Sub

    ''' <summary>
    ''' In the delivery date column, only digits, "/" and Backspace reach the cell.
    ''' </summary>
    Private Sub mrsMEISAI_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles mrsMEISAI.KeyPress

        If 0 < Me.mrsMEISAI.MaxMRows Then
            If Me.mrsMEISAI.ActiveCellKey = "NDATE" Then
                Select Case e.KeyChar
                    Case "0"c To "9"c   '0 から 9 の数字のみを通す
                    Case "/"c
                    Case ControlChars.Back    'バックスペースを通す
                    Case Else
                        e.Handled = True                'その他の入力を無効にする
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks a flagged line again from its stored JAN and department: the order stop date first,
    ''' then that the product and the department still exist. A True result lets the caller turn the
    ''' row GreenYellow and clear the flag; the line itself is not changed here.
    ''' </summary>
    Private Function fncCheckDataCorrect(ByVal intMRow As Integer) As Boolean

        '...商品マスター更新後（時々・・・単価が1円、それまで何でもなかったのに数量が1だと1円）

        Dim intHDate As Integer = 0
        If genmMode = 処理Mode.新規 Then
            intHDate = fncCheck_CInt(txtHDate.Text)
        Else
            intHDate = gudtMeisai(intMRow + 1).intHDATE
        End If

        gobjSYOHN_H.sub発注商品_Clear_All()
        With gobjSYOHN_H
            .mudtSYOHN_H(0).mintKAISYA = gintIni会社
            .mudtSYOHN_H(0).mintTENPO = fncCheck_CInt(txtTenpo.Text)
            .mudtSYOHN_H(0).mlngCD = gudtMeisai(intMRow + 1).lngJAN
            ' Same stop-date rule as fncCell_JAN: 0 never stops, and a stop date on or before the
            ' order date does.
            If gobjSYOHN_H.fnc発注商品_get Then
                '発注中止のチェック
                If (gobjSYOHN_H.mudtSYOHN_H(0).mintHATDATE > 0) AndAlso (gobjSYOHN_H.mudtSYOHN_H(0).mintHATDATE <= intHDate) Then
                    Return False
                End If

            End If
        End With

        '存在チェック

        gobjSYOHN.mudtSYOHN = New mclsSYOHN.Data(0) {}
        With gobjSYOHN
            .mudtSYOHN(0).mintKAISYA = gintIni会社
            .mudtSYOHN(0).mintTENPO = fncCheck_CInt(txtTenpo.Text)
            .mudtSYOHN(0).mlngCD = gudtMeisai(intMRow + 1).lngJAN
            If gobjSYOHN.fnc商品_get() = False Then
                Return False
            End If
        End With

        gobjBumon.mudtBUMON = New mclsBUMON.Data(0) {}
        With gobjBumon
            .mudtBUMON(0).mintKAISYA = gintIni会社
            .mudtBUMON(0).mintCD = gudtMeisai(intMRow + 1).intBUMON
            If gobjBumon.fnc部門_get = False Then
                Return False
            End If
        End With

        Return True

    End Function


    ''' <summary>
    ''' Keeps the x position of the last mouse press for mrsMEISAI_DoubleClick, whose event carries
    ''' no position.
    ''' </summary>
    Private Sub mrsMEISAI_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mrsMEISAI.MouseDown

        mintMouseX = e.X

    End Sub

    ''' <summary>
    ''' Reads one stored slip by store and number into gObjHACF. A number already in glstSEQ is
    ''' refused with a message. On success the number is recorded, so the same slip cannot be read
    ''' twice before the next reset.
    ''' </summary>
    Private Function fncGet_1伝票(ByVal intSEQ As Integer) As Boolean

        Dim blnRtn As Boolean
        Dim intI As Integer
        Dim strMsg As String = ""
        Dim blnNoDataErr As Boolean = True
        Dim blnKEY As Boolean = True

        blnRtn = False


        For intI = 0 To glstSEQ.Count - 1
            If glstSEQ.Item(intI) = intSEQ Then
                strMsg = "既に選択済の伝票です。"
                Call MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        Next

        '伝票情報
        With gObjHACF
            .mintKaisya = gintIni会社
            .mudtKey.intTENPO = fncCheck_CInt(txtTenpo.Text)
            .mudtKey.intSEQ = intSEQ
        End With

        blnRtn = gObjHACF.FncHACFL_Data_Get(blnNoDataErr, blnKEY)
        If blnRtn = True Then
            glstSEQ.Add(intSEQ)
        End If

        Return blnRtn

    End Function

    ''' <summary>
    ''' Appends the slip just read as the next stored line and shows it. The store is then locked
    ''' and the editing keys set; change mode puts the cursor in the grid, and delete mode points
    ''' the operator to 実行.
    ''' </summary>
    Private Sub sub表示_1伝票()
        'グリッド部表示

        If UBound(gudtMeisai) <= gintReadMax Then
            ' The arrays grow before they overflow; for example, with UBound 5 and gintReadMax 5
            ' they grow to 0 to 10 before the sixth line goes to element 6.
            ReDim Preserve gudtMeisai(gintReadMax + 5)
            ReDim Preserve gudtIniValue(gintReadMax + 5)
        End If

        gintReadMax += 1
        '_Getの戻りは０開始配列（SQL－SERVERとの取引対応）
        Array.ConstrainedCopy(gObjHACF.mudtM, 1, gudtMeisai, gintReadMax, 1)
        gudtMeisai(gintReadMax).intTENPO = gObjHACF.mudtKey.intTENPO
        gudtMeisai(gintReadMax).intSEQ = gObjHACF.mudtKey.intSEQ

        If mrsMEISAI.MaxMRows = 0 Then mrsMEISAI.MaxMRows = 1     'データ表表示は２件目より

        Call sub表示MrsGrid(gObjHACF.mudtKey, gintReadMax)
        Call subTotal_Mrs()
        Me.lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, fncCheck_CInt(Me.txtTenpo.Text))

        Me.txtTenpo.Enabled = False
        Me.cboTenpo.Enabled = False


        Call sub処理区分Fkey設定(genmMode)

        If genmMode = 処理Mode.変更 Then

            mrsMEISAI.Focus()
            mrsMEISAI.KeyAction(GrapeCity.Win.ElTabelle.MKeyAction.EndEdit)
            mrsMEISAI.KeyAction(GrapeCity.Win.ElTabelle.MKeyAction.Right)

        ElseIf genmMode = 処理Mode.削除 Then
            CntFP.mcntFPstrMsg = " F12実行で、この伝票を削除します。"
            Call CntFP.cntsubFP_Disp(5)
            Call CntFP.cntsubFP_Focus(F実行)

        End If

    End Sub

    ''' <summary>
    ''' Opens the slip search filtered to this company and the store in txtTenpo. On a choice, the
    ''' dialog's store replaces txtTenpo and the slip number is returned through intSEQ.
    ''' </summary>
    Private Function fnc検索_FrmDENP_GET(ByRef intSEQ As Integer) As Boolean
        Dim blnRetValue As Boolean = False

        With mobjDENP_Get
            .mcnnMate = gobjCommDB.mcnnMate
            .gintInMode = 1                                  '. 1:伝票番号 : 3:処理日付
            .gintInDenpNo = 32
            .gintInIKaisya = gintIni会社
            .gintIn区分 = 0
            .gintIn処理日付 = 99999999
            .gintIn伝票日付 = 99999999
            .gintIn店舗 = fncCheck_CInt(txtTenpo.Text)
            .glngIn担当者 = 0L
            .gintIn伝票番号 = 0
        End With

        ' The dialog object is not created here, so every parameter is set before each showing.
        mobjDENP_Get.ShowDialog()
        If mobjDENP_Get.gblnOutFlag = True Then
            With mobjDENP_Get
                txtTenpo.Text = .gintOut店舗.ToString
                intSEQ = .gintOut伝票番号
            End With
            blnRetValue = True
        End If

        Return blnRetValue

    End Function

    ''' <summary>
    ''' Opens the master search and returns the chosen code, or -1 when nothing is chosen. Masters
    ''' 3, 5 and 8 add a code-range condition and a taller dialog. mblnChk_Cancel is up while the
    ''' dialog is open and is always lowered at the end.
    ''' </summary>
    Private Function fnc検索ByMasterGet(ByVal intMaster As Integer, Optional ByVal lblNM As Label = Nothing) As Long

        Dim lngRetValue As Long = -1

        With gFrmMs_Get
            .mblnInCond1_Flag = False
            .mstrInCond1_Name = ""
            .mlngInCond1_From = 0
            .mlngInCond1_To = 0
            .mblnInCond2_Flag = False
            .mstrInCond2_Name = ""
            .mlngInCond2_From = 0
            .mlngInCond2_To = 0
            ' Only the sign of intMaster selects how the result is handled; -14 and 14 search the
            ' same master.
            If intMaster < 0 Then
                .mintInMaster = intMaster * -1
            Else
                .mintInMaster = intMaster
            End If
            .mintInKaisya = gintIni会社
            mblnChk_Cancel = True
            Select Case .mintInMaster
                Case 3
                    .mblnInCond1_Flag = True
                    .mstrInCond1_Name = "店舗:"
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 999
                Case 5
                    .mblnInCond1_Flag = True
                    .mstrInCond1_Name = "部門:"
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 9999
                Case 8
                    .mblnInCond1_Flag = True
                    .mstrInCond1_Name = "仕入先:"
                    .mlngInCond1_From = 1
                    .mlngInCond1_To = 999999
            End Select
            If .mblnInCond1_Flag Then
                .Height = 500
                If .mblnInCond2_Flag Then .Height = 525
            End If
        End With

        Call gFrmMs_Get.ShowDialog()

        With gFrmMs_Get
            If .mblnOutFlag Then
                Select Case intMaster
                    ' mblnChk_Cancel is lowered first because subTANTO_Get does nothing while it
                    ' is up.
                    Case -14
                        Me.CntHP.mcntHP_NAME(8) = .mlngOutCD.ToString
                        mblnChk_Cancel = False
                        Call subTANTO_Get(True)
                    Case Else
                        ' Other searches move focus on to the next control while checks are
                        ' silenced.
                        mblnChk_Cancel = True
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                End Select
                lngRetValue = .mlngOutCD
                ' The name label receives the chosen name with trailing blanks removed.
                If Not lblNM Is Nothing Then
                    lblNM.Text = .mstrOutNM.TrimEnd
                End If
            End If
        End With
        mblnChk_Cancel = False
        Return lngRetValue

    End Function
    ''' <summary>
    ''' Layout of the screen-definition file. XmlSerializer maps each public field to an element of
    ''' the same name, so a renamed field no longer receives that element's value.
    ''' </summary>
    Public Structure XmlData
        Public Xml名称 As String
        Public XmlTitle As String
        Public XmlMyPrinter As String
        Public Xml店舗 As String
        Public Xml担当者 As String
        Public Xml発注日付 As String
    End Structure

End Class 'frmMT0201
