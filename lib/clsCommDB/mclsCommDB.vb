Imports MySqlConnector

''' <summary>
''' Common database object: the initial settings (INI\初期設定.xml beside the program) and the
''' MariaDB connection built from them, closed until the program opens it.
''' </summary>
Public Class mclsCommDB

    Const C_FILE_初期設定 As String = "\INI\初期設定.xml"

    Public mcnnMate As MySqlConnection
    Public Xml初期設定 As Xml初期設定Data
    Public gintSYS_TYPE As Integer
    ''' <summary>The open transaction that fncGetTable and fncExecute run in, else Nothing.</summary>
    Public mtrnMate As MySqlTransaction

    ''' <summary>XmlSerializer reads and writes these public fields as the elements of the file.</summary>
    Public Class Xml初期設定Data
        Public Xml会社 As String
        Public Xml店舗 As String
        Public Xml処理店舗 As String
        Public Xml端末 As String
        Public Xml担当者 As String
        Public Xml担当Level As String
        Public XmlCSV_WRITE_PATHLast As String
        Public Xml伝票変更Pass As String
        Public Xml実行chk As String
        Public XmlConnect As String
        Public XmlSYS_TYPE As String
    End Class

    Public Sub New()
        Dim objXmlSerial As New System.Xml.Serialization.XmlSerializer(GetType(Xml初期設定Data))
        Using objSR As New System.IO.StreamReader(fncIniPath())
            Xml初期設定 = CType(objXmlSerial.Deserialize(objSR), Xml初期設定Data)
        End Using
        gintSYS_TYPE = Val(Xml初期設定.XmlSYS_TYPE)
        mcnnMate = New MySqlConnection(Xml初期設定.XmlConnect)
    End Sub

    Private Function fncIniPath() As String
        Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd("\"c, "/"c) & C_FILE_初期設定
    End Function

    ''' <summary>共通終了: writes the initial settings back to their file.</summary>
    Public Sub psb共通終了()
        Dim objXmlSerial As New System.Xml.Serialization.XmlSerializer(GetType(Xml初期設定Data))
        Using objSW As New System.IO.StreamWriter(fncIniPath(), False)
            objXmlSerial.Serialize(objSW, Xml初期設定)
        End Using
    End Sub

    ''' <summary>Runs a SELECT with its values as parameters @p0, @p1, … and returns the rows.</summary>
    Public Function fncGetTable(ByVal strSQL As String, ByVal ParamArray objParam() As Object) As DataTable
        Dim dtb As New DataTable
        Using cmd As MySqlCommand = fncCommand(strSQL, objParam)
            Using rdr As MySqlDataReader = cmd.ExecuteReader()
                dtb.Load(rdr)
            End Using
        End Using
        Return dtb
    End Function

    ''' <summary>Runs an INSERT, UPDATE or DELETE with its values as parameters @p0, @p1, ….</summary>
    Public Function fncExecute(ByVal strSQL As String, ByVal ParamArray objParam() As Object) As Integer
        Using cmd As MySqlCommand = fncCommand(strSQL, objParam)
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    ''' <summary>The command for strSQL on mcnnMate, inside mtrnMate when a transaction is open.</summary>
    Private Function fncCommand(ByVal strSQL As String, ByVal objParam() As Object) As MySqlCommand
        Dim cmd As New MySqlCommand(strSQL, mcnnMate, mtrnMate)
        For intI As Integer = 0 To objParam.Length - 1
            cmd.Parameters.AddWithValue("@p" & intI, objParam(intI))
        Next
        Return cmd
    End Function

End Class
