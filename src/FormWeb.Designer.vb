<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormWeb
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Timer1Rcog = New System.Windows.Forms.Timer(Me.components)
        Me.TimerCount = New System.Windows.Forms.Timer(Me.components)
        Me.WebBrowserCheck = New System.Windows.Forms.WebBrowser()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.SuspendLayout()
        '
        'Timer1Rcog
        '
        Me.Timer1Rcog.Interval = 300
        '
        'TimerCount
        '
        Me.TimerCount.Interval = 500
        '
        'WebBrowserCheck
        '
        Me.WebBrowserCheck.Location = New System.Drawing.Point(12, 12)
        Me.WebBrowserCheck.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowserCheck.Name = "WebBrowserCheck"
        Me.WebBrowserCheck.ScriptErrorsSuppressed = True
        Me.WebBrowserCheck.Size = New System.Drawing.Size(115, 95)
        Me.WebBrowserCheck.TabIndex = 1051
        Me.WebBrowserCheck.Visible = False
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(147, 12)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(125, 95)
        Me.WebBrowser1.TabIndex = 1052
        Me.WebBrowser1.Visible = False
        '
        'FormWeb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 128)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.WebBrowserCheck)
        Me.Name = "FormWeb"
        Me.Text = "FormWeb"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Timer1Rcog As Timer
    Friend WithEvents TimerCount As Timer
    Friend WithEvents WebBrowserCheck As WebBrowser
    Friend WithEvents WebBrowser1 As WebBrowser
End Class
