''' <summary>Department master (BUMON).</summary>
Public Class mclsBUMON

    Public Structure Data
        Public mintKAISYA As Integer
        Public mintCD As Integer
        Public mintGRUP As Integer
        Public mintSIRTAX As Integer
    End Structure

    ''' <summary>
    ''' Only element 0 is read or filled. The caller must create the array and set mintKAISYA and
    ''' mintCD before calling fnc部門_get.
    ''' </summary>
    Public mudtBUMON() As Data

    Private mobjCommDB As clsCommDB.mclsCommDB

    Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
        mobjCommDB = objCommDB
    End Sub

    ''' <summary>True when the department mudtBUMON(0) exists; fills its group and tax class.</summary>
    Public Function fnc部門_get() As Boolean
        Dim dtb As DataTable = mobjCommDB.fncGetTable("SELECT GRUP, SIRTAX FROM BUMON WHERE KAISYA = @p0 AND CD = @p1", mudtBUMON(0).mintKAISYA, mudtBUMON(0).mintCD)
        ' When no row is found, element 0 keeps its previous GRUP and SIRTAX values.
        If dtb.Rows.Count = 0 Then Return False
        mudtBUMON(0).mintGRUP = CInt(dtb.Rows(0)("GRUP"))
        mudtBUMON(0).mintSIRTAX = CInt(dtb.Rows(0)("SIRTAX"))
        Return True
    End Function

End Class
