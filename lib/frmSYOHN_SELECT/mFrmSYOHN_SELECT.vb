''' <summary>Product search for a store.</summary>
Public Class mFrmSYOHN_SELECT
    Inherits Form

    Public Structure OutSYOHN
        Public lngCD As Long
    End Structure

    Public CommDB As clsCommDB.mclsCommDB
    Public mintInKaisya As Integer
    Public mintInTENPO As Integer
    Public mblnMultiSelect As Boolean
    Public mbln初期表示 As Boolean
    Public mblnTaxMode As Boolean
    Public mintSyohnTenpoLock As Integer
    Public mudtOutSYOHN(0) As OutSYOHN
    Public mblnOutFlag As Boolean

End Class
