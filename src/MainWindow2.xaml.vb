Imports Newtonsoft.Json
Imports System.Runtime.InteropServices
Imports Newtonsoft.Json.Linq

Partial Public NotInheritable Class MainWindow2
    Inherits Global.System.Windows.Window
    Implements Global.System.Windows.Markup.IComponentConnector

    Friend WithEvents openMenuItem As Global.System.Windows.Controls.MenuItem
    Friend WithEvents groupMenuItem As Global.System.Windows.Controls.MenuItem
    Friend WithEvents fileSeparator As Global.System.Windows.Controls.Separator
    Friend WithEvents exitMenuItem As Global.System.Windows.Controls.MenuItem
    Friend WithEvents editSeparator As Global.System.Windows.Controls.Separator
    Friend WithEvents helpMenuItem3 As Global.System.Windows.Controls.MenuItem
    Friend WithEvents helpSeparator2 As Global.System.Windows.Controls.Separator
    Friend WithEvents aboutMenuItem3 As Global.System.Windows.Controls.MenuItem
    Friend WithEvents drawingCanvas As Global.System.Windows.Controls.Canvas
    Friend WithEvents sendButton As Global.System.Windows.Controls.Button
    Friend WithEvents nameTextBox As Global.System.Windows.Controls.TextBox
    Friend WithEvents bodyTextBox As Global.System.Windows.Controls.TextBox
    Friend WithEvents topicTextBox As Global.System.Windows.Controls.TextBox
    Friend WithEvents heightTextBox As Global.System.Windows.Controls.TextBox
    Friend WithEvents portTextBox As Global.System.Windows.Controls.TextBox
    Friend WithEvents userTextBox As Global.System.Windows.Controls.TextBox
    Friend WithEvents colorTextBox As Global.System.Windows.Controls.TextBox
    Friend WithEvents clientIdTextBox As Global.System.Windows.Controls.TextBox
    Friend WithEvents previewRectangle As Global.System.Windows.Shapes.Rectangle
    Friend WithEvents hostLabel As Global.System.Windows.Controls.Label
    Friend WithEvents hostSeparator As Global.System.Windows.Controls.Separator
    Friend WithEvents captionLabel As Global.System.Windows.Controls.Label
    Friend WithEvents captionSeparator As Global.System.Windows.Controls.Separator
    Friend WithEvents statusLabel As Global.System.Windows.Controls.Label
    Friend WithEvents statusSeparator As Global.System.Windows.Controls.Separator
    Friend WithEvents clientIdLabel As Global.System.Windows.Controls.Label

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")>  _
    Public Sub InitializeComponent() Implements Global.System.Windows.Markup.IComponentConnector.InitializeComponent
        If _isBusy Then
            Return
        End If
        _isBusy = True
        Dim resourceLocater As Global.System.Uri = New Global.System.Uri(StringTable.blr(-1023257198), Global.System.UriKind.Relative)
        Global.System.Windows.Application.LoadComponent(Me, resourceLocater)
    End Sub
End Class
