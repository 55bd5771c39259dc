''' <summary>Supplier master (SIIRE).</summary>
Public Class mclsSIIRE

    Public Structure Data
        Public mintKAISYA As Integer
        Public mintCD As Integer
        Public mstrNM As String
        Public mintSOUGAKU As Integer
        Public mintHAKUBN As Integer
        Public mintHAHOU As Integer
        Public mintNOUKI As Integer
    End Structure

    ''' <summary>
    ''' Only element 0 is used. The caller creates the array and sets mintKAISYA and mintCD before
    ''' calling fnc仕入先_get.
    ''' </summary>
    Public mudtSIIRE() As Data

    Private mobjCommDB As clsCommDB.mclsCommDB

    Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
        mobjCommDB = objCommDB
    End Sub

    ''' <summary>True when the supplier mudtSIIRE(0) exists; fills its name, kind and delivery rule.</summary>
    Public Function fnc仕入先_get() As Boolean
        Dim dtb As DataTable = mobjCommDB.fncGetTable("SELECT NM, SOUGAKU, HAKUBN, HAHOU, NOUKI FROM SIIRE WHERE KAISYA = @p0 AND CD = @p1", mudtSIIRE(0).mintKAISYA, mudtSIIRE(0).mintCD)
        ' When no supplier is found, element 0 keeps whatever name and settings it held before.
        If dtb.Rows.Count = 0 Then Return False
        With dtb.Rows(0)
            ' ToString turns a DBNull name into an empty string; the other four columns are
            ' converted with CInt.
            mudtSIIRE(0).mstrNM = .Item("NM").ToString
            mudtSIIRE(0).mintSOUGAKU = CInt(.Item("SOUGAKU"))
            mudtSIIRE(0).mintHAKUBN = CInt(.Item("HAKUBN"))
            mudtSIIRE(0).mintHAHOU = CInt(.Item("HAHOU"))
            mudtSIIRE(0).mintNOUKI = CInt(.Item("NOUKI"))
        End With
        Return True
    End Function

End Class
