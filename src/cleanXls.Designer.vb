<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cleanXls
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.chkFont = New System.Windows.Forms.CheckBox()
        Me.chkCursolA1 = New System.Windows.Forms.CheckBox()
        Me.cbxFontName = New System.Windows.Forms.ComboBox()
        Me.cbxFontSize = New System.Windows.Forms.ComboBox()
        Me.chkSheet1Top = New System.Windows.Forms.CheckBox()
        Me.chkZoom100 = New System.Windows.Forms.CheckBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.sbrStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.sbrSheetCount = New System.Windows.Forms.ToolStripStatusLabel()
        Me.sbrFileCount = New System.Windows.Forms.ToolStripStatusLabel()
        Me.cmdFind = New System.Windows.Forms.Button()
        Me.lblFolderCaption = New System.Windows.Forms.Label()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdExec = New System.Windows.Forms.Button()
        Me.txtFolder = New System.Windows.Forms.TextBox()
        Me.chkDeleteStyles = New System.Windows.Forms.CheckBox()
        Me.chkDeleteNames = New System.Windows.Forms.CheckBox()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkFont
        '
        Me.chkFont.AllowDrop = True
        Me.chkFont.AutoSize = True
        Me.chkFont.Location = New System.Drawing.Point(30, 54)
        Me.chkFont.Name = "chkFont"
        Me.chkFont.Size = New System.Drawing.Size(72, 16)
        Me.chkFont.TabIndex = 3
        Me.chkFont.Text = "フォント(&F)"
        Me.chkFont.UseVisualStyleBackColor = True
        '
        'chkCursolA1
        '
        Me.chkCursolA1.AutoSize = True
        Me.chkCursolA1.Location = New System.Drawing.Point(30, 106)
        Me.chkCursolA1.Name = "chkCursolA1"
        Me.chkCursolA1.Size = New System.Drawing.Size(173, 16)
        Me.chkCursolA1.TabIndex = 6
        Me.chkCursolA1.Text = "カーソルをセルA1に移動する(&C)"
        Me.chkCursolA1.UseVisualStyleBackColor = True
        '
        'cbxFontName
        '
        Me.cbxFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxFontName.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbxFontName.FormattingEnabled = True
        Me.cbxFontName.Location = New System.Drawing.Point(30, 76)
        Me.cbxFontName.Name = "cbxFontName"
        Me.cbxFontName.Size = New System.Drawing.Size(279, 24)
        Me.cbxFontName.TabIndex = 4
        '
        'cbxFontSize
        '
        Me.cbxFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxFontSize.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbxFontSize.FormattingEnabled = True
        Me.cbxFontSize.Location = New System.Drawing.Point(315, 76)
        Me.cbxFontSize.Name = "cbxFontSize"
        Me.cbxFontSize.Size = New System.Drawing.Size(50, 24)
        Me.cbxFontSize.TabIndex = 5
        '
        'chkSheet1Top
        '
        Me.chkSheet1Top.AutoSize = True
        Me.chkSheet1Top.Location = New System.Drawing.Point(30, 150)
        Me.chkSheet1Top.Name = "chkSheet1Top"
        Me.chkSheet1Top.Size = New System.Drawing.Size(174, 16)
        Me.chkSheet1Top.TabIndex = 8
        Me.chkSheet1Top.Text = "左端のシートを最前面にする(&S)"
        Me.chkSheet1Top.UseVisualStyleBackColor = True
        '
        'chkZoom100
        '
        Me.chkZoom100.AutoSize = True
        Me.chkZoom100.Location = New System.Drawing.Point(30, 128)
        Me.chkZoom100.Name = "chkZoom100"
        Me.chkZoom100.Size = New System.Drawing.Size(158, 16)
        Me.chkZoom100.TabIndex = 7
        Me.chkZoom100.Text = "表示の倍率を100%にする(&Z)"
        Me.chkZoom100.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sbrStatus, Me.sbrSheetCount, Me.sbrFileCount})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 249)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(534, 23)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 13
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'sbrStatus
        '
        Me.sbrStatus.Name = "sbrStatus"
        Me.sbrStatus.Size = New System.Drawing.Size(247, 18)
        Me.sbrStatus.Spring = True
        Me.sbrStatus.Text = "ToolStripStatusLabel1"
        Me.sbrStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'sbrSheetCount
        '
        Me.sbrSheetCount.Name = "sbrSheetCount"
        Me.sbrSheetCount.Size = New System.Drawing.Size(136, 18)
        Me.sbrSheetCount.Text = "ToolStripStatusLabel1"
        '
        'sbrFileCount
        '
        Me.sbrFileCount.Name = "sbrFileCount"
        Me.sbrFileCount.Size = New System.Drawing.Size(136, 18)
        Me.sbrFileCount.Text = "ToolStripStatusLabel1"
        '
        'cmdFind
        '
        Me.cmdFind.Location = New System.Drawing.Point(442, 41)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.Size = New System.Drawing.Size(62, 20)
        Me.cmdFind.TabIndex = 2
        Me.cmdFind.Text = "探索 (&R)"
        Me.cmdFind.UseVisualStyleBackColor = True
        '
        'lblFolderCaption
        '
        Me.lblFolderCaption.Location = New System.Drawing.Point(28, 18)
        Me.lblFolderCaption.Name = "lblFolderCaption"
        Me.lblFolderCaption.Size = New System.Drawing.Size(61, 14)
        Me.lblFolderCaption.TabIndex = 0
        Me.lblFolderCaption.Text = "フォルダ (&D)"
        Me.lblFolderCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(382, 202)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(122, 30)
        Me.cmdExit.TabIndex = 12
        Me.cmdExit.Text = "閉じる [Alt]+[F4]"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdExec
        '
        Me.cmdExec.Location = New System.Drawing.Point(382, 166)
        Me.cmdExec.Name = "cmdExec"
        Me.cmdExec.Size = New System.Drawing.Size(122, 30)
        Me.cmdExec.TabIndex = 11
        Me.cmdExec.Text = "実行 [F5]"
        Me.cmdExec.UseVisualStyleBackColor = True
        '
        'txtFolder
        '
        Me.txtFolder.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtFolder.Location = New System.Drawing.Point(95, 12)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.Size = New System.Drawing.Size(409, 23)
        Me.txtFolder.TabIndex = 1
        Me.txtFolder.Text = "WWWWWWWWWWWWWWWWWWWWWWWWWWWWWWWWWWWWWWWWWWWWWWWWWW"
        '
        'chkDeleteStyles
        '
        Me.chkDeleteStyles.AutoSize = True
        Me.chkDeleteStyles.Location = New System.Drawing.Point(29, 194)
        Me.chkDeleteStyles.Name = "chkDeleteStyles"
        Me.chkDeleteStyles.Size = New System.Drawing.Size(238, 16)
        Me.chkDeleteStyles.TabIndex = 9
        Me.chkDeleteStyles.Text = "すべてのスタイル(ユーザー設定)を削除する(&Y)"
        Me.chkDeleteStyles.UseVisualStyleBackColor = True
        '
        'chkDeleteNames
        '
        Me.chkDeleteNames.AutoSize = True
        Me.chkDeleteNames.Location = New System.Drawing.Point(29, 216)
        Me.chkDeleteNames.Name = "chkDeleteNames"
        Me.chkDeleteNames.Size = New System.Drawing.Size(244, 16)
        Me.chkDeleteNames.TabIndex = 10
        Me.chkDeleteNames.Text = "すべてのセル範囲の名前の定義を削除する(&M)"
        Me.chkDeleteNames.UseVisualStyleBackColor = True
        '
        'cleanXls
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(534, 272)
        Me.Controls.Add(Me.chkDeleteNames)
        Me.Controls.Add(Me.chkDeleteStyles)
        Me.Controls.Add(Me.txtFolder)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdExec)
        Me.Controls.Add(Me.lblFolderCaption)
        Me.Controls.Add(Me.cmdFind)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.chkZoom100)
        Me.Controls.Add(Me.chkSheet1Top)
        Me.Controls.Add(Me.cbxFontSize)
        Me.Controls.Add(Me.cbxFontName)
        Me.Controls.Add(Me.chkCursolA1)
        Me.Controls.Add(Me.chkFont)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "cleanXls"
        Me.Text = "Clean XLS"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkFont As System.Windows.Forms.CheckBox
    Friend WithEvents chkCursolA1 As System.Windows.Forms.CheckBox
    Friend WithEvents cbxFontName As System.Windows.Forms.ComboBox
    Friend WithEvents cbxFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents chkSheet1Top As System.Windows.Forms.CheckBox
    Friend WithEvents chkZoom100 As System.Windows.Forms.CheckBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents sbrStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents sbrFileCount As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cmdFind As System.Windows.Forms.Button
    Friend WithEvents lblFolderCaption As System.Windows.Forms.Label
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents cmdExec As System.Windows.Forms.Button
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents sbrSheetCount As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents chkDeleteStyles As System.Windows.Forms.CheckBox
    Friend WithEvents chkDeleteNames As System.Windows.Forms.CheckBox

End Class
