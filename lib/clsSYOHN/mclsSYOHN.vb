''' <summary>Product master of a store (SYOHN).</summary>
Public Class mclsSYOHN

    Public Structure Data
        Public mintKAISYA As Integer
        Public mintTENPO As Integer
        Public mlngCD As Long
        Public mstrNM As String
        Public mintBUMON As Integer
        Public mintSIIRE As Integer
        Public mintSIRTAX As Integer
        Public mintITAK As Integer
        Public mdecDKIN As Decimal
        Public mdecDKINS As Decimal
        Public mdecUKIN As Decimal
        Public mdecUKINS As Decimal
        Public mdecIRISUU As Decimal
        Public mintDELDATE As Integer
    End Structure

    ''' <summary>
    ''' The caller must set mintKAISYA, mintTENPO and mlngCD of element 0 before calling fnc商品_get;
    ''' only that element is filled.
    ''' </summary>
    Public mudtSYOHN() As Data

    Private mobjCommDB As clsCommDB.mclsCommDB

    Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
        mobjCommDB = objCommDB
    End Sub

    ''' <summary>True when the store's product mudtSYOHN(0) exists; fills mudtSYOHN(0) from the master.</summary>
    Public Function fnc商品_get() As Boolean
        ' All columns are selected, but only the ones listed below are copied into element 0.
        Dim dtb As DataTable = mobjCommDB.fncGetTable("SELECT * FROM SYOHN WHERE KAISYA = @p0 AND TENPO = @p1 AND CD = @p2",
                                                      mudtSYOHN(0).mintKAISYA, mudtSYOHN(0).mintTENPO, mudtSYOHN(0).mlngCD)
        ' When the store has no row for this code, element 0 keeps its previous values and the
        ' function returns False.
        If dtb.Rows.Count = 0 Then Return False
        With dtb.Rows(0)
            ' ToString turns a DBNull name into an empty string, while the numeric columns are
            ' converted directly with CInt and CDec.
            mudtSYOHN(0).mstrNM = .Item("NM").ToString
            mudtSYOHN(0).mintBUMON = CInt(.Item("BUMON"))
            mudtSYOHN(0).mintSIIRE = CInt(.Item("SIIRE"))
            mudtSYOHN(0).mintSIRTAX = CInt(.Item("SIRTAX"))
            mudtSYOHN(0).mintITAK = CInt(.Item("ITAK"))
            mudtSYOHN(0).mdecDKIN = CDec(.Item("DKIN"))
            mudtSYOHN(0).mdecDKINS = CDec(.Item("DKINS"))
            mudtSYOHN(0).mdecUKIN = CDec(.Item("UKIN"))
            mudtSYOHN(0).mdecUKINS = CDec(.Item("UKINS"))
            mudtSYOHN(0).mdecIRISUU = CDec(.Item("IRISUU"))
            mudtSYOHN(0).mintDELDATE = CInt(.Item("DELDATE"))
        End With
        Return True
    End Function

End Class
