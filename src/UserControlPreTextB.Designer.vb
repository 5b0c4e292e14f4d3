<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class UserControlPreTextB
  Inherits System.Windows.Forms.UserControl

  'UserControl は、コンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
  <System.Diagnostics.DebuggerNonUserCode()>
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
  <System.Diagnostics.DebuggerStepThrough()>
  Private Sub InitializeComponent()
    Me.PreTextB = New System.Windows.Forms.TextBox()
    Me.SuspendLayout()
    '
    'PreTextB
    '
    Me.PreTextB.Dock = System.Windows.Forms.DockStyle.Top
    Me.PreTextB.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.PreTextB.Location = New System.Drawing.Point(0, 0)
    Me.PreTextB.Multiline = True
    Me.PreTextB.Name = "PreTextB"
    Me.PreTextB.Size = New System.Drawing.Size(1165, 67)
    Me.PreTextB.TabIndex = 0
    '
    'UserControlPreTextB
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.PreTextB)
    Me.Name = "UserControlPreTextB"
    Me.Size = New System.Drawing.Size(1165, 67)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

  Friend WithEvents PreTextB As Windows.Forms.TextBox
End Class
