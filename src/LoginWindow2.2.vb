Imports System.Data.SQLite
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Windows.Interop

Partial Class LoginWindow2
#Region "Declarations"

#End Region

End Class
