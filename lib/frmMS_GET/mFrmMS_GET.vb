''' <summary>Master search: lists code and name of a master within the given ranges.</summary>
Public Class mFrmMS_GET
    Inherits Form

    Public mintInMaster As Integer
    Public mintInKaisya As Integer
    Public mblnInCond1_Flag As Boolean
    Public mstrInCond1_Name As String
    Public mlngInCond1_From As Long
    Public mlngInCond1_To As Long
    Public mblnInCond2_Flag As Boolean
    Public mstrInCond2_Name As String
    Public mlngInCond2_From As Long
    Public mlngInCond2_To As Long
    Public mlngOutCD As Long
    Public mstrOutNM As String
    Public mblnOutFlag As Boolean

    Private mobjCommDB As clsCommDB.mclsCommDB

    Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
        mobjCommDB = objCommDB
    End Sub

End Class
