''' <summary>
''' Shared constants: the foundation database name, the progress bar's maximum value and the Access
''' database password.
''' </summary>
Public Class ConstVal

#Region "System Options Consts"
    Public Const FoundationDBName As String = "WaterCostFoundation"

    Public Const MaxProgress As Integer = 140000    '进度条的最大值
#End Region
    Public Const AccessPass As String = ""          'Access数据库密码
End Class
