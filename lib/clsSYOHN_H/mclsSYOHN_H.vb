''' <summary>Product order stop (SYOHN_H): no orders from mintHATDATE on.</summary>
Public Class mclsSYOHN_H

    Public Structure Data
        Public mintKAISYA As Integer
        Public mintTENPO As Integer
        Public mlngCD As Long
        Public mintHATDATE As Integer
    End Structure

    Public mudtSYOHN_H() As Data

    Private mobjCommDB As clsCommDB.mclsCommDB

    Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
        mobjCommDB = objCommDB
        ' The constructor creates element 0 at once, so callers can set its key fields without
        ' allocating the array.
        sub発注商品_Clear_All()
    End Sub

    Public Sub sub発注商品_Clear_All()
        ' Replaces the array, which resets KAISYA, TENPO, CD and HATDATE to their defaults.
        mudtSYOHN_H = New Data(0) {}
    End Sub

    ''' <summary>True when the store's product mudtSYOHN_H(0) has an order-stop row; fills mintHATDATE.</summary>
    Public Function fnc発注商品_get() As Boolean
        Dim dtb As DataTable = mobjCommDB.fncGetTable("SELECT HATDATE FROM SYOHN_H WHERE KAISYA = @p0 AND TENPO = @p1 AND CD = @p2",
                                                      mudtSYOHN_H(0).mintKAISYA, mudtSYOHN_H(0).mintTENPO, mudtSYOHN_H(0).mlngCD)
        ' When no row exists, mintHATDATE keeps its previous value, which is 0 after
        ' sub発注商品_Clear_All.
        If dtb.Rows.Count = 0 Then Return False
        mudtSYOHN_H(0).mintHATDATE = CInt(dtb.Rows(0)("HATDATE"))
        Return True
    End Function

End Class
