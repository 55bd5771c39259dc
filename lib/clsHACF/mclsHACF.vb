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

    Public mudtM() As Data
    Public mudtKey As Data_Key
    Public mintKaisya As Integer
    Public mintTNMTNO As Integer
    Public mlngTANTO As Long
    Public mstrPGMID As String
    Public mintM_udt_Max As Integer
    Public mintM_Raed_Max As Integer

    Private mobjCommDB As clsCommDB.mclsCommDB

    Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
        mobjCommDB = objCommDB
    End Sub

    Public Function FncHACFL_Insert_Syori() As Boolean
        Return False
    End Function

    Public Function FncHACFL_Update_Syori() As Boolean
        Return False
    End Function

    Public Function FncHACFL_Delete_Syori() As Boolean
        Return False
    End Function

    Public Function FncHACFL_Data_Get(ByVal blnNoDataErr As Boolean, ByVal blnKEY As Boolean) As Boolean
        Return False
    End Function

End Class
