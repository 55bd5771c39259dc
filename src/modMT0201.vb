''' <summary>
''' MT0201 発注入力: the program's state, its settings and the helpers that frmMT0201 shares with its
''' dialogs.
''' </summary>
Public Module modMT0201

    Public Enum 処理Mode
        新規 = 1
        変更 = 2
        削除 = 3
    End Enum

    ''' <summary>Indexes of the key fields in gudt項目Data, mctrlKey and the designer's Tags.</summary>
    Public Enum KeyCtrl
        店舗 = 2
        担当者 = 3
        発注日付 = 4
    End Enum

    ''' <summary>Indexes of the screen-wide entries in gudt項目Data.</summary>
    Public Enum Kmk
        名称 = 0
        発注ﾌｧｲﾙ = 1
    End Enum

    ''' <summary>One line of the screen definition (see frmMT0201.fncMake1Line).</summary>
    Public Structure 項目
        Public strName As String
        Public intLevel As Integer
        Public intInit As Integer
        Public intIndex As Integer
        Public intTabStop As Integer
        Public intFocus As Integer
        Public strNewSet As String
        Public strMemo1 As String
        Public strMemo2 As String
    End Structure

    ''' <summary>The prices of a line as first shown: DKINN/UKINN as in the grid, the others both ways.</summary>
    Public Structure IniValue
        Public decDKINN As Decimal
        Public decUKINN As Decimal
        Public decDKIN As Decimal
        Public decDKINS As Decimal
        Public decUKIN As Decimal
        Public decUKINS As Decimal
    End Structure

    Public gobjCommDB As clsCommDB.mclsCommDB
    Public gstrAPL_PATH As String
    Public gstrPGMID As String = "MT0201"
    Public gstrVER As String
    Public gstrName As String
    Public genmMode As 処理Mode
    Public gudt項目Data(4) As 項目
    Public gudtMeisai() As clsHACF.mclsHACF.Data
    Public gudtIniValue() As IniValue
    Public gintReadMax As Integer
    Public glstSEQ As New List(Of Integer)
    Public gintMaxGYO As Integer
    Public gblnFlgGuidMsg残す As Boolean
    Public gint端数処理 As Integer
    Public gblnInAllTenpo As Boolean
    Public gintSyohnTenpoLock As Integer

    '初期設定
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gintIni処理店舗 As Integer
    Public gintIni端末 As Integer
    Public glngIni担当者 As Long
    Public gintIni担当Level As Integer
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIni伝票変更Pass As Integer
    Public gblnIni実行chk As Boolean

    '処理区分の色と名称
    Public gcolB新規 As Color = Color.FromArgb(204, 236, 255)
    Public gcolF新規 As Color = Color.Blue
    Public gcolB変更 As Color = Color.FromArgb(204, 255, 204)
    Public gcolF変更 As Color = Color.DarkGreen
    Public gcolB削除 As Color = Color.FromArgb(255, 214, 214)
    Public gcolF削除 As Color = Color.Red
    Public gcolBフリー As Color = SystemColors.Control
    Public gcolFフリー As Color = SystemColors.ControlText
    Public gcolB印字 As Color = Color.LightGray
    Public gcolF印字 As Color = Color.Black
    Public gstr新規処理 As String = "新規処理"
    Public gstr変更処理 As String = "変更処理"
    Public gstr削除処理 As String = "削除処理"

    'マスター（CD, NM の順）
    Public gdtbTENPO As DataTable
    Public gdtbTANTO As DataTable
    Public gdtbSIIRE As DataTable
    Public gdtbBUMON As DataTable

    Public gObjHACF As clsHACF.mclsHACF
    Public gobjSYOHN As clsSYOHN.mclsSYOHN
    Public gobjSYOHN_H As clsSYOHN_H.mclsSYOHN_H
    Public gobjSiire As clsSIIRE.mclsSIIRE
    Public gobjBumon As clsBUMON.mclsBUMON
    Public gobjTanto As clsTANTO.mclsTANTO
    Public gobjPassWord As FrmPassWard.frmPassW
    Public gFrmMs_Get As frmMS_GET.mFrmMS_GET
    Public mobjDENP_Get As frmDENP_GET
    Public mFrmMCalender As frmMCalender

    ''' <summary>
    ''' 共通初期処理: takes the initial settings into the globals and sets the program's folder.
    ''' Opens nothing. False when the settings cannot be read: the program then ends.
    ''' </summary>
    Public Function fncStartMain() As Boolean
        gstrAPL_PATH = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("\"c, "/"c)
        Try
            With gobjCommDB.Xml初期設定
                gintIni会社 = CInt(.Xml会社)
                gintIni店舗 = CInt(.Xml店舗)
                gintIni処理店舗 = CInt(.Xml処理店舗)
                gintIni端末 = CInt(.Xml端末)
                glngIni担当者 = CLng(.Xml担当者)
                gintIni担当Level = CInt(.Xml担当Level)
                gstrIniCSV_WRITE_PATHLast = .XmlCSV_WRITE_PATHLast & ""
                gintIni伝票変更Pass = CInt(.Xml伝票変更Pass)
                gblnIni実行chk = (CInt(.Xml実行chk) = 1)
            End With
        Catch ex As Exception
            MessageBox.Show("初期設定情報の取得エラー" & vbCrLf & ex.Message, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Opens the connection unless it is open, reads the company values and the departments, and
    ''' creates the master objects and dialogs. Returns "" or the message to show.
    ''' </summary>
    Public Function fncInitDB() As String
        Try
            If gobjCommDB.mcnnMate.State <> ConnectionState.Open Then gobjCommDB.mcnnMate.Open()
            Dim dtb As DataTable = gobjCommDB.fncGetTable("SELECT NM, HASU, MAXGYO, ALLTENPO, SYOHNLOCK FROM KAISYA WHERE KAISYA = @p0", gintIni会社)
            If dtb.Rows.Count = 0 Then Return "会社 " & gintIni会社 & " の登録がありません"
            With dtb.Rows(0)
                gstrName = .Item("NM").ToString
                gint端数処理 = CInt(.Item("HASU"))
                gintMaxGYO = CInt(.Item("MAXGYO"))
                gblnInAllTenpo = (CInt(.Item("ALLTENPO")) = 1)
                gintSyohnTenpoLock = CInt(.Item("SYOHNLOCK"))
            End With
            gdtbBUMON = gobjCommDB.fncGetTable("SELECT CD, NM, ZEIRITU FROM BUMON WHERE KAISYA = @p0 ORDER BY CD", gintIni会社)
        Catch ex As Exception
            Return "データベースに接続できません" & vbCrLf & ex.Message
        End Try

        gObjHACF = New clsHACF.mclsHACF(gobjCommDB)
        gobjSYOHN = New clsSYOHN.mclsSYOHN(gobjCommDB)
        gobjSYOHN_H = New clsSYOHN_H.mclsSYOHN_H(gobjCommDB)
        gobjSiire = New clsSIIRE.mclsSIIRE(gobjCommDB)
        gobjBumon = New clsBUMON.mclsBUMON(gobjCommDB)
        gobjTanto = New clsTANTO.mclsTANTO(gobjCommDB)
        gobjPassWord = New FrmPassWard.frmPassW
        gFrmMs_Get = New frmMS_GET.mFrmMS_GET(gobjCommDB)
        mobjDENP_Get = New frmDENP_GET
        mFrmMCalender = New frmMCalender
        Return ""
    End Function

    Public Sub subMF_Index_Get_Tenpo(ByVal cbo As ComboBox)
        gdtbTENPO = fncMF_Index_Get("SELECT CD, NM FROM TENPO WHERE KAISYA = @p0 ORDER BY CD", cbo)
    End Sub

    Public Sub subMF_Index_Get_Tanto(ByVal cbo As ComboBox)
        gdtbTANTO = fncMF_Index_Get("SELECT CD, NM FROM TANTO WHERE KAISYA = @p0 ORDER BY CD", cbo)
    End Sub

    Public Sub subMF_Index_Get_Siire(ByVal cbo As ComboBox)
        gdtbSIIRE = fncMF_Index_Get("SELECT CD, NM FROM SIIRE WHERE KAISYA = @p0 ORDER BY CD", cbo)
    End Sub

    ''' <summary>Reads a master of the company; the combo, when given, lists it in the same order.</summary>
    Private Function fncMF_Index_Get(ByVal strSQL As String, ByVal cbo As ComboBox) As DataTable
        Dim dtb As DataTable = gobjCommDB.fncGetTable(strSQL, gintIni会社)
        If cbo IsNot Nothing Then
            cbo.Items.Clear()
            For Each row As DataRow In dtb.Rows
                cbo.Items.Add(row("CD").ToString.PadLeft(5) & " " & row("NM").ToString)
            Next
        End If
        Return dtb
    End Function

    ''' <summary>NM of the row whose CD is lngCD, else "未登録".</summary>
    Public Function fncGetNM_MyTable(ByVal dtb As DataTable, ByVal lngCD As Long) As String
        If dtb IsNot Nothing Then
            For Each row As DataRow In dtb.Rows
                If CLng(row("CD")) = lngCD Then Return row("NM").ToString
            Next
        End If
        Return "未登録"
    End Function

    ''' <summary>A code or date as a number: "/" and "," are ignored, blank or non-numeric gives 0.</summary>
    Public Function fncCheck_CLng(ByVal strValue As String) As Long
        Dim str As String = (strValue & "").Replace("/", "").Replace(",", "").Trim
        If str = "" OrElse Not IsNumeric(str) Then Return 0
        Return CLng(str)
    End Function

    Public Function fncCheck_CInt(ByVal strValue As String) As Integer
        Return CInt(fncCheck_CLng(strValue))
    End Function

    ''' <summary>A valid date as "yyyy/MM/dd", "" for an invalid one.</summary>
    Public Function fcCheckDate(ByVal strDate As String) As String
        Return NnsTextBox.NnsTextBox.fncDateText(strDate)
    End Function

    ''' <summary>The next delivery date (yyyymmdd) by the supplier's rule: NOUKI days after today.</summary>
    Public Function fncGet納品日(ByVal udtSIIRE As clsSIIRE.mclsSIIRE.Data) As Integer
        Return CInt(Format(Today.AddDays(udtSIIRE.mintNOUKI), "yyyyMMdd"))
    End Function

    Public Function fncGet税込額(ByVal decKIN As Decimal, ByVal int端数処理 As Integer, ByVal intBUMON As Integer) As Decimal
        Return fnc端数処理(decKIN * (100 + fnc税率(intBUMON)) / 100, int端数処理)
    End Function

    Public Function fncGet税抜額(ByVal decKIN As Decimal, ByVal int端数処理 As Integer, ByVal intBUMON As Integer) As Decimal
        Return fnc端数処理(decKIN * 100 / (100 + fnc税率(intBUMON)), int端数処理)
    End Function

    Private Function fnc税率(ByVal intBUMON As Integer) As Decimal
        For Each row As DataRow In gdtbBUMON.Rows
            If CInt(row("CD")) = intBUMON Then Return CDec(row("ZEIRITU"))
        Next
        Return 0
    End Function

    ''' <summary>To whole yen: 0 cut, 1 round half up, 2 round up.</summary>
    Private Function fnc端数処理(ByVal decKIN As Decimal, ByVal int端数処理 As Integer) As Decimal
        Select Case int端数処理
            Case 0
                Return Math.Truncate(decKIN)
            Case 1
                Return Math.Round(decKIN, MidpointRounding.AwayFromZero)
            Case Else
                Return If(decKIN < 0, Math.Floor(decKIN), Math.Ceiling(decKIN))
        End Select
    End Function

    ''' <summary>
    ''' Checks a product code. JAN-13 and JAN-8 codes must carry a right check digit; other lengths
    ''' are the store's own codes. Returns the maker code (0 for a store code), or -1 for an invalid
    ''' code, with a message unless blnCancel.
    ''' </summary>
    Public Function fncCheckJAN_Tool(ByVal strCode As String, ByVal blnCancel As Boolean) As Integer
        Dim str As String = (strCode & "").Trim
        Dim blnOK As Boolean = str <> "" AndAlso str.Length <= 13 AndAlso str Like New String("#"c, str.Length)
        If blnOK AndAlso (str.Length = 13 OrElse str.Length = 8) Then
            Dim intSum As Integer = 0
            For intI As Integer = 1 To str.Length - 1
                intSum += CInt(str.Substring(str.Length - 1 - intI, 1)) * If(intI Mod 2 = 1, 3, 1)
            Next
            blnOK = ((10 - intSum Mod 10) Mod 10 = CInt(str.Substring(str.Length - 1)))
        End If
        If Not blnOK Then
            If Not blnCancel Then MessageBox.Show("商品コードが正しくありません", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return -1
        End If
        Select Case str.Length
            Case 13
                Return CInt(str.Substring(2, 5))
            Case 8
                Return CInt(str.Substring(2, 4))
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>Opens the calendar on the box's date; a chosen date goes into the box as yyyy/MM/dd.</summary>
    Public Sub subShowCalendar(ByVal ctlDate As Control)
        mFrmMCalender.mstrInDate = ctlDate.Text
        mFrmMCalender.ShowDialog()
        If mFrmMCalender.mblnOutFlag Then ctlDate.Text = mFrmMCalender.mstrOutDate
    End Sub

End Module
