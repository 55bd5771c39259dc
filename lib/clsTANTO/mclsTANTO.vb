''' <summary>Staff master (TANTO).</summary>
Public Class mclsTANTO

    Public mintKAISYA As Integer
    Public mlngCD As Long
    Public mstrTANTO_Name As String
    Public mintLevel As Integer
    Public mintPassWord As Integer

    Private mobjCommDB As clsCommDB.mclsCommDB

    Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
        mobjCommDB = objCommDB
    End Sub

    ''' <summary>True when the staff member mlngCD exists; fills name, level and password (0 = none).</summary>
    Public Function fncTANTO_Check() As Boolean
        ' mintKAISYA and mlngCD must be set before the call.
        Dim dtb As DataTable = mobjCommDB.fncGetTable("SELECT NM, LVL, PASS FROM TANTO WHERE KAISYA = @p0 AND CD = @p1", mintKAISYA, mlngCD)
        ' A miss leaves the fields unchanged, so a failed check that follows a successful one
        ' keeps the old name, level and password.
        If dtb.Rows.Count = 0 Then Return False
        mstrTANTO_Name = dtb.Rows(0)("NM").ToString
        mintLevel = CInt(dtb.Rows(0)("LVL"))
        mintPassWord = CInt(dtb.Rows(0)("PASS"))
        Return True
    End Function

End Class
