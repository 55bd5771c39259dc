''' <summary>EOS code lookup: the products of a store that carry an EOS code.</summary>
Public Class frmEosCode
    Inherits Form

    Public gstrJan As String

    ''' <summary>How many products of the store carry the EOS code; with one, gstrJan is its code.</summary>
    Public Function GetJanFromEosCode(ByVal lngEOS As Long, ByVal intTENPO As Integer, ByVal intMode As Integer) As Integer
        Return 0
    End Function

End Class
