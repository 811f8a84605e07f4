<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fHelp
   Inherits System.Windows.Forms.Form

   'Form overrides dispose to clean up the component list.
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

   'Required by the Windows Form Designer
   Private components As System.ComponentModel.IContainer

   'NOTE: The following procedure is required by the Windows Form Designer
   'It can be modified using the Windows Form Designer.  
   'Do not modify it using the code editor.
   <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
      Me.lblType = New System.Windows.Forms.Label
      Me.lblProduct = New System.Windows.Forms.Label
      Me.lblVersion = New System.Windows.Forms.Label
      Me.SuspendLayout()
      '
      'lblType
      '
      Me.lblType.AutoSize = True
      Me.lblType.BackColor = System.Drawing.Color.Transparent
      Me.lblType.Font = New System.Drawing.Font("Segoe UI", 9.0!)
      Me.lblType.ForeColor = System.Drawing.Color.White
      Me.lblType.Location = New System.Drawing.Point(228, 146)
      Me.lblType.Name = "lblType"
      Me.lblType.Size = New System.Drawing.Size(74, 15)
      Me.lblType.TabIndex = 5
      Me.lblType.Text = "Source Code"
      '
      'lblProduct
      '
      Me.lblProduct.AutoSize = True
      Me.lblProduct.BackColor = System.Drawing.Color.Transparent
      Me.lblProduct.Font = New System.Drawing.Font("Segoe UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblProduct.ForeColor = System.Drawing.Color.White
      Me.lblProduct.Location = New System.Drawing.Point(168, 223)
      Me.lblProduct.Name = "lblProduct"
      Me.lblProduct.Size = New System.Drawing.Size(185, 32)
      Me.lblProduct.TabIndex = 4
      Me.lblProduct.Text = "ActiveGanttVBN"
      '
      'lblVersion
      '
      Me.lblVersion.AutoSize = True
      Me.lblVersion.BackColor = System.Drawing.Color.Transparent
      Me.lblVersion.Font = New System.Drawing.Font("Segoe UI", 9.0!)
      Me.lblVersion.ForeColor = System.Drawing.Color.White
      Me.lblVersion.Location = New System.Drawing.Point(289, 177)
      Me.lblVersion.Name = "lblVersion"
      Me.lblVersion.Size = New System.Drawing.Size(37, 15)
      Me.lblVersion.TabIndex = 3
      Me.lblVersion.Text = "v2.9.8"
      '
      'fHelp
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.ClientSize = New System.Drawing.Size(520, 400)
      Me.Controls.Add(Me.lblType)
      Me.Controls.Add(Me.lblProduct)
      Me.Controls.Add(Me.lblVersion)
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
      Me.MaximizeBox = False
      Me.MinimizeBox = False
      Me.Name = "fHelp"
      Me.ShowIcon = False
      Me.ShowInTaskbar = False
      Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
      Me.Text = "fHelp"
      Me.ResumeLayout(False)
      Me.PerformLayout()

   End Sub
   Friend WithEvents lblType As System.Windows.Forms.Label
   Friend WithEvents lblProduct As System.Windows.Forms.Label
   Friend WithEvents lblVersion As System.Windows.Forms.Label

End Class
