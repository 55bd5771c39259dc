''' <summary>Slip search: lists the stored order lines of a store; a pick gives its store and number.</summary>
Public Class frmDENP_GET
    Inherits Form

    Public mcnnMate As MySqlConnector.MySqlConnection
    Public gintInMode As Integer
    Public gintInDenpNo As Integer
    Public gintInIKaisya As Integer
    Public gintIn区分 As Integer
    Public gintIn処理日付 As Integer
    Public gintIn伝票日付 As Integer
    Public gintIn店舗 As Integer
    Public glngIn担当者 As Long
    Public gintIn伝票番号 As Integer
    Public gintOut店舗 As Integer
    Public gintOut伝票番号 As Integer
    Public gblnOutFlag As Boolean

End Class
