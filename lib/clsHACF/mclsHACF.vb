''' <summary>Order file (HACF): one row per order line, key company + store + SEQ.</summary>
Public Class mclsHACF

    ''' <summary>One order line.</summary>
    Public Structure Data
        Public intTENPO As Integer
        Public intSEQ As Integer
        Public intSDATE As Integer
        Public intNDATE As Integer
        Public intHDATE As Integer
        Public lngJAN As Long
        Public strJANNM As String
        Public intBUNRI As Integer
        Public intBUMON As Integer
        Public intSIIRE As Integer
        Public strSIIRENM As String
        Public lngTANTO As Long
        Public intHAHOU As Integer
        Public intIKUBN As Integer
        Public intTAXKUBN As Integer
        Public decUKIN As Decimal
        Public decUKINS As Decimal
        Public decDKIN As Decimal
        Public decDKINS As Decimal
        Public decKOSU As Decimal
        Public intKUBN As Integer
        Public strMEMO1 As String
        Public strMEMO2 As String
        Public intERFLAG As Integer
        Public intKOSI As Integer
        Public intHTNO As Integer
        Public intTNMTNO As Integer
        Public strPGMID As String
        Public intDelFlag As Integer
    End Structure

    Public Structure Data_Key
        Public intTENPO As Integer
        Public intSEQ As Integer
    End Structure

    ''' <summary>
    ''' Lines are numbered from 1 and element 0 is not used. FncHACFL_Data_Get replaces the whole
    ''' array with one line at index 1.
    ''' </summary>
    Public mudtM() As Data
    Public mudtKey As Data_Key
    Public mintKaisya As Integer
    Public mintTNMTNO As Integer
    Public mlngTANTO As Long
    Public mstrPGMID As String
    ''' <summary>
    ''' mintM_udt_Max is the last line to store. mintM_Raed_Max is the count of leading lines that
    ''' came from the table; the lines after it are new.
    ''' </summary>
    Public mintM_udt_Max As Integer
    Public mintM_Raed_Max As Integer

    Private mobjCommDB As clsCommDB.mclsCommDB

    Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
        mobjCommDB = objCommDB
    End Sub

    Const C_COLS As String = "KAISYA,TENPO,SEQ,SDATE,NDATE,HDATE,JAN,JANNM,BUNRI,BUMON,SIIRE,SIIRENM,TANTO,HAHOU,IKUBN,TAXKUBN," &
                             "UKIN,UKINS,DKIN,DKINS,KOSU,KUBN,MEMO1,MEMO2,ERFLAG,KOSI,HTNO,TNMTNO,PGMID"

    ''' <summary>Stores lines 1..mintM_udt_Max not ticked for deletion, each with a new SEQ.</summary>
    Public Function FncHACFL_Insert_Syori() As Boolean
        Return fnc更新(Sub() sub追加(1))
    End Function

    ''' <summary>
    ''' Writes the read lines 1..mintM_Raed_Max back by their SEQ, deleting the ticked ones, and
    ''' stores the lines after them as new.
    ''' </summary>
    Public Function FncHACFL_Update_Syori() As Boolean
        Return fnc更新(Sub()
                         ' Skip(3) drops KAISYA, TENPO and SEQ and numbers the rest from @p3
                         ' (SDATE=@p3 … PGMID=@p28). @p0 to @p2 then serve as the WHERE key from
                         ' the same fnc項目 array.
                         Dim strSet As String = String.Join(",", C_COLS.Split(","c).Skip(3).Select(Function(c, k) c & "=@p" & (k + 3)))
                         For intI As Integer = 1 To mintM_Raed_Max
                             If mudtM(intI).intDelFlag = 1 Then
                                 Call sub削除(intI)
                             Else
                                 mobjCommDB.fncExecute("UPDATE HACF SET " & strSet & " WHERE KAISYA = @p0 AND TENPO = @p1 AND SEQ = @p2", fnc項目(intI))
                             End If
                         Next
                         ' New lines start right after the read ones.
                         Call sub追加(mintM_Raed_Max + 1)
                     End Sub)
    End Function

    ''' <summary>Deletes the read lines 1..mintM_Raed_Max.</summary>
    Public Function FncHACFL_Delete_Syori() As Boolean
        Return fnc更新(Sub()
                         For intI As Integer = 1 To mintM_Raed_Max
                             Call sub削除(intI)
                         Next
                     End Sub)
    End Function

    ''' <summary>Reads the line at mudtKey into mudtM(1); False when there is none.</summary>
    Public Function FncHACFL_Data_Get(ByVal blnNoDataErr As Boolean, ByVal blnKEY As Boolean) As Boolean
        Dim dtb As DataTable = mobjCommDB.fncGetTable("SELECT * FROM HACF WHERE KAISYA = @p0 AND TENPO = @p1 AND SEQ = @p2", mintKaisya, mudtKey.intTENPO, mudtKey.intSEQ)
        If dtb.Rows.Count = 0 Then
            If blnNoDataErr Then MessageBox.Show("該当する伝票がありません", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        ' New Data(1) makes elements 0 and 1; element 0 stays empty, and neither max counter is
        ' changed here.
        mudtM = New Data(1) {}
        With dtb.Rows(0)
            ' Strings are appended to "" so that DBNull becomes an empty string; the other values
            ' are converted implicitly to the field types.
            mudtM(1).intTENPO = .Item("TENPO") : mudtM(1).intSEQ = .Item("SEQ") : mudtM(1).intSDATE = .Item("SDATE")
            mudtM(1).intNDATE = .Item("NDATE") : mudtM(1).intHDATE = .Item("HDATE") : mudtM(1).lngJAN = .Item("JAN")
            mudtM(1).strJANNM = .Item("JANNM") & "" : mudtM(1).intBUNRI = .Item("BUNRI") : mudtM(1).intBUMON = .Item("BUMON")
            mudtM(1).intSIIRE = .Item("SIIRE") : mudtM(1).strSIIRENM = .Item("SIIRENM") & "" : mudtM(1).lngTANTO = .Item("TANTO")
            mudtM(1).intHAHOU = .Item("HAHOU") : mudtM(1).intIKUBN = .Item("IKUBN") : mudtM(1).intTAXKUBN = .Item("TAXKUBN")
            mudtM(1).decUKIN = .Item("UKIN") : mudtM(1).decUKINS = .Item("UKINS") : mudtM(1).decDKIN = .Item("DKIN")
            mudtM(1).decDKINS = .Item("DKINS") : mudtM(1).decKOSU = .Item("KOSU") : mudtM(1).intKUBN = .Item("KUBN")
            mudtM(1).strMEMO1 = .Item("MEMO1") & "" : mudtM(1).strMEMO2 = .Item("MEMO2") & "" : mudtM(1).intERFLAG = .Item("ERFLAG")
            mudtM(1).intKOSI = .Item("KOSI") : mudtM(1).intHTNO = .Item("HTNO") : mudtM(1).intTNMTNO = .Item("TNMTNO")
            mudtM(1).strPGMID = .Item("PGMID") & "" & ""
        End With
        Return True
    End Function

    ''' <summary>Runs one F12 in one transaction: False, with nothing stored, on a database error.</summary>
    Private Function fnc更新(ByVal sub処理 As Action) As Boolean
        Try
            ' mcnnMate must already be open. Because fncGetTable and fncExecute attach mtrnMate,
            ' every statement in sub処理 runs in this one transaction.
            mobjCommDB.mtrnMate = mobjCommDB.mcnnMate.BeginTransaction()
            sub処理()
            mobjCommDB.mtrnMate.Commit()
            Return True
        Catch ex As Exception
            ' Rollback undoes the database writes only: SEQs already assigned to mudtM by sub追加
            ' stay changed.
            If mobjCommDB.mtrnMate IsNot Nothing Then mobjCommDB.mtrnMate.Rollback()
            Return False
        Finally
            ' Is cleared in every case, so later commands do not attach a transaction that has
            ' ended.
            mobjCommDB.mtrnMate = Nothing
        End Try
    End Function

    ''' <summary>Inserts lines intFrom..mintM_udt_Max not ticked for deletion, each with the store's next SEQ.</summary>
    Private Sub sub追加(ByVal intFrom As Integer)
        For intI As Integer = intFrom To mintM_udt_Max
            If mudtM(intI).intDelFlag = 1 Then Continue For
            ' Takes the store's highest SEQ plus one, inside the transaction. If SEQ 1 to 7 exist,
            ' the first new line gets 8 and the next one sees that insert and gets 9; an empty
            ' store starts at 1.
            mudtM(intI).intSEQ = mobjCommDB.fncGetTable("SELECT IFNULL(MAX(SEQ), 0) + 1 FROM HACF WHERE KAISYA = @p0 AND TENPO = @p1", mintKaisya, mudtM(intI).intTENPO).Rows(0)(0)
            ' Range(0, 29) builds @p0 to @p28, one for each column of C_COLS.
            mobjCommDB.fncExecute("INSERT INTO HACF (" & C_COLS & ") VALUES (" & String.Join(",", Enumerable.Range(0, 29).Select(Function(k) "@p" & k)) & ")", fnc項目(intI))
        Next
    End Sub

    Private Sub sub削除(ByVal intI As Integer)
        ' Deletes by the SEQ stored in the line, under the class's mintKaisya.
        mobjCommDB.fncExecute("DELETE FROM HACF WHERE KAISYA = @p0 AND TENPO = @p1 AND SEQ = @p2", mintKaisya, mudtM(intI).intTENPO, mudtM(intI).intSEQ)
    End Sub

    ''' <summary>The values of line intI in the order of C_COLS.</summary>
    Private Function fnc項目(ByVal intI As Integer) As Object()
        With mudtM(intI)
            ' Company, TNMTNO and PGMID come from the class fields, so every written line carries
            ' the same values and the line's own intTNMTNO and strPGMID are not saved.
            Return New Object() {mintKaisya, .intTENPO, .intSEQ, .intSDATE, .intNDATE, .intHDATE, .lngJAN, .strJANNM, .intBUNRI, .intBUMON, .intSIIRE, .strSIIRENM,
                                 .lngTANTO, .intHAHOU, .intIKUBN, .intTAXKUBN, .decUKIN, .decUKINS, .decDKIN, .decDKINS, .decKOSU, .intKUBN, .strMEMO1, .strMEMO2,
                                 .intERFLAG, .intKOSI, .intHTNO, mintTNMTNO, mstrPGMID}
        End With
    End Function

End Class
