''' <summary>
''' Shows the penalty sheet and result lists of a Preview, one tab each. FrmMain names the tabs
''' and fills their browsers.
''' </summary>
Public Class frmDisplay

End Class
