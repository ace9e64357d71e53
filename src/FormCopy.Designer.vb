<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCopy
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormCopy))
        Me.txtFrom = New System.Windows.Forms.TextBox()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtTo = New System.Windows.Forms.TextBox()
        Me.tvFrom = New System.Windows.Forms.TreeView()
        Me.imglst = New System.Windows.Forms.ImageList(Me.components)
        Me.btnFromleft = New System.Windows.Forms.Button()
        Me.tvTo = New System.Windows.Forms.TreeView()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnRefreshFrom = New System.Windows.Forms.Button()
        Me.btnRefreshTo = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtFrom
        '
        Me.txtFrom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFrom.Enabled = False
        Me.txtFrom.Location = New System.Drawing.Point(11, 28)
        Me.txtFrom.Name = "txtFrom"
        Me.txtFrom.Size = New System.Drawing.Size(262, 20)
        Me.txtFrom.TabIndex = 0
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrom.Location = New System.Drawing.Point(9, 10)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(159, 13)
        Me.lblFrom.TabIndex = 1
        Me.lblFrom.Text = "Master Document Location"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(454, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Client Location"
        '
        'txtTo
        '
        Me.txtTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTo.Enabled = False
        Me.txtTo.Location = New System.Drawing.Point(456, 28)
        Me.txtTo.Name = "txtTo"
        Me.txtTo.Size = New System.Drawing.Size(262, 20)
        Me.txtTo.TabIndex = 3
        '
        'tvFrom
        '
        Me.tvFrom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.tvFrom.ImageIndex = 0
        Me.tvFrom.ImageList = Me.imglst
        Me.tvFrom.Location = New System.Drawing.Point(10, 52)
        Me.tvFrom.Name = "tvFrom"
        Me.tvFrom.SelectedImageIndex = 0
        Me.tvFrom.Size = New System.Drawing.Size(288, 392)
        Me.tvFrom.TabIndex = 0
        '
        'imglst
        '
        Me.imglst.ImageStream = CType(resources.GetObject("imglst.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglst.TransparentColor = System.Drawing.Color.Transparent
        Me.imglst.Images.SetKeyName(0, "folder.png")
        Me.imglst.Images.SetKeyName(1, "folder_closed.png")
        Me.imglst.Images.SetKeyName(2, "folder_document.png")
        Me.imglst.Images.SetKeyName(3, "folder_lock.png")
        Me.imglst.Images.SetKeyName(4, "folder_network.png")
        Me.imglst.Images.SetKeyName(5, "arrow_up_green.png")
        Me.imglst.Images.SetKeyName(6, "refresh.png")
        '
        'btnFromleft
        '
        Me.btnFromleft.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFromleft.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFromleft.Location = New System.Drawing.Point(302, 228)
        Me.btnFromleft.Name = "btnFromleft"
        Me.btnFromleft.Size = New System.Drawing.Size(148, 23)
        Me.btnFromleft.TabIndex = 0
        Me.btnFromleft.Text = "Copy Master Document ->"
        Me.btnFromleft.UseVisualStyleBackColor = True
        '
        'tvTo
        '
        Me.tvTo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tvTo.ImageIndex = 0
        Me.tvTo.ImageList = Me.imglst
        Me.tvTo.Location = New System.Drawing.Point(456, 52)
        Me.tvTo.Name = "tvTo"
        Me.tvTo.SelectedImageIndex = 0
        Me.tvTo.Size = New System.Drawing.Size(288, 392)
        Me.tvTo.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCancel.Location = New System.Drawing.Point(668, 453)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Close"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnRefreshFrom
        '
        Me.btnRefreshFrom.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRefreshFrom.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRefreshFrom.ImageKey = "refresh.png"
        Me.btnRefreshFrom.ImageList = Me.imglst
        Me.btnRefreshFrom.Location = New System.Drawing.Point(274, 28)
        Me.btnRefreshFrom.Margin = New System.Windows.Forms.Padding(2)
        Me.btnRefreshFrom.Name = "btnRefreshFrom"
        Me.btnRefreshFrom.Size = New System.Drawing.Size(22, 18)
        Me.btnRefreshFrom.TabIndex = 8
        Me.btnRefreshFrom.UseVisualStyleBackColor = True
        '
        'btnRefreshTo
        '
        Me.btnRefreshTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRefreshTo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRefreshTo.ImageKey = "refresh.png"
        Me.btnRefreshTo.ImageList = Me.imglst
        Me.btnRefreshTo.Location = New System.Drawing.Point(721, 28)
        Me.btnRefreshTo.Margin = New System.Windows.Forms.Padding(2)
        Me.btnRefreshTo.Name = "btnRefreshTo"
        Me.btnRefreshTo.Size = New System.Drawing.Size(22, 18)
        Me.btnRefreshTo.TabIndex = 9
        Me.btnRefreshTo.UseVisualStyleBackColor = True
        '
        'FormCopy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(750, 484)
        Me.Controls.Add(Me.btnRefreshTo)
        Me.Controls.Add(Me.btnRefreshFrom)
        Me.Controls.Add(Me.btnFromleft)
        Me.Controls.Add(Me.tvFrom)
        Me.Controls.Add(Me.tvTo)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtTo)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblFrom)
        Me.Controls.Add(Me.txtFrom)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormCopy"
        Me.Text = "TEST"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtFrom As System.Windows.Forms.TextBox
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtTo As System.Windows.Forms.TextBox
    Friend WithEvents tvFrom As System.Windows.Forms.TreeView
    Friend WithEvents btnFromleft As System.Windows.Forms.Button
    Friend WithEvents tvTo As System.Windows.Forms.TreeView
    Friend WithEvents imglst As System.Windows.Forms.ImageList
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnRefreshFrom As System.Windows.Forms.Button
    Friend WithEvents btnRefreshTo As System.Windows.Forms.Button
End Class
