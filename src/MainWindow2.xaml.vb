Imports Newtonsoft.Json
Imports System.Runtime.InteropServices
Imports Newtonsoft.Json.Linq

Partial Public NotInheritable Class MainWindow2
    Inherits Global.System.Windows.Window

    Friend WithEvents openMenuItem As Global.System.Windows.Controls.MenuItem
    Friend WithEvents groupMenuItem As Global.System.Windows.Controls.MenuItem
    Friend WithEvents helpMenuItem3 As Global.System.Windows.Controls.MenuItem
    Friend WithEvents helpSeparator2 As Global.System.Windows.Controls.Separator
    Friend WithEvents aboutMenuItem3 As Global.System.Windows.Controls.MenuItem
    Friend WithEvents sendButton As Global.System.Windows.Controls.Button
    Friend WithEvents bodyTextBox As Global.System.Windows.Controls.TextBox
    Friend WithEvents topicTextBox As Global.System.Windows.Controls.TextBox
    Friend WithEvents portTextBox As Global.System.Windows.Controls.TextBox
    Friend WithEvents userTextBox As Global.System.Windows.Controls.TextBox
    Friend WithEvents clientIdTextBox As Global.System.Windows.Controls.TextBox
    Friend WithEvents hostLabel As Global.System.Windows.Controls.Label
    Friend WithEvents hostSeparator As Global.System.Windows.Controls.Separator
    Friend WithEvents clientIdLabel As Global.System.Windows.Controls.Label

End Class
