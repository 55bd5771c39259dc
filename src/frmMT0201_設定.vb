''' <summary>Screen settings for the store, operator and date fields (gudt項目Data); save gives Yes.</summary>
Public Class frmMT0201_設定
    Inherits Form

End Class
