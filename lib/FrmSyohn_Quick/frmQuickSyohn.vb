''' <summary>Quick product registration for a code that is not in the product master.</summary>
Public Class frmQuickSyohn
    Inherits Form

    Public gintInTenpo As Integer
    Public glngInTanto As Long
    Public gudtInSiire As clsSIIRE.mclsSIIRE.Data
    Public glngInCD As Long
    Public gintInMaker As Integer
    Public gstrInPGMID As String
    Public gintIn端数処理 As Integer
    Public gblnInAllTenpo As Boolean
    Public gintInKinkyu As Integer
    Public gdecInDKIN As Decimal
    Public gdecInDKINS As Decimal
    Public gdecInUKIN As Decimal
    Public gdecInUKINS As Decimal
    Public gintInSyohnTenpoLock As Integer
    Public CommDB As clsCommDB.mclsCommDB
    Public gdtbBUMON As DataTable
    Public gdtbSIIRE As DataTable
    Public gdtbTENPO As DataTable
    Public gFrmMs_Get As frmMS_GET.mFrmMS_GET
    Public gblnOutFlag As Boolean

End Class
