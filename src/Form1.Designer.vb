<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'フォームは Dispose をオーバーライドしてコンポーネント一覧をクリーンアップします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	' Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer

    Private mainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnBackup As System.Windows.Forms.Button
    Friend WithEvents btnRestore As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label

	' メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	' Windows フォーム デザイナを使用して変更できます。  
	' コード エディタを使って変更しないでください。
		<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.btnImport = New System.Windows.Forms.Button
        Me.btnExport = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnBackup = New System.Windows.Forms.Button
        Me.btnRestore = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnImport
        '
        Me.btnImport.Location = New System.Drawing.Point(226, 99)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(178, 60)
        Me.btnImport.TabIndex = 1
        Me.btnImport.Text = "インポート"
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(26, 99)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(178, 60)
        Me.btnExport.TabIndex = 0
        Me.btnExport.Text = "エクスポート"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(26, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(434, 72)
        Me.Label1.Text = "H""問屋形式のCSVファイルをインポート＆エクスポートします。"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(26, 192)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(434, 72)
        Me.Label2.Text = "PocketPCのアドレス帳をCSV形式でバックアップ＆リストアします。"
        '
        'btnBackup
        '
        Me.btnBackup.Location = New System.Drawing.Point(26, 264)
        Me.btnBackup.Name = "btnBackup"
        Me.btnBackup.Size = New System.Drawing.Size(178, 60)
        Me.btnBackup.TabIndex = 2
        Me.btnBackup.Text = "バックアップ"
        '
        'btnRestore
        '
        Me.btnRestore.Location = New System.Drawing.Point(226, 264)
        Me.btnRestore.Name = "btnRestore"
        Me.btnRestore.Size = New System.Drawing.Size(178, 60)
        Me.btnRestore.TabIndex = 3
        Me.btnRestore.Text = "リストア"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 6.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(26, 387)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(378, 24)
        Me.Label3.Text = "Copyright (c) 2005 Sample Software Ltd."
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Font = New System.Drawing.Font("Tahoma", 6.0!, System.Drawing.FontStyle.Underline)
        Me.LinkLabel1.Location = New System.Drawing.Point(60, 434)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(305, 29)
        Me.LinkLabel1.Text = "http://www.sample-software.example/"
        Me.LinkLabel1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 598)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(480, 40)
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label4.Location = New System.Drawing.Point(26, 351)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(378, 31)
        Me.Label4.Text = "アドレス帳 CSVコンバータ"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 6.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(26, 408)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(378, 28)
        Me.Label5.Text = "All Rights Reserved."
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(192.0!, 192.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(480, 638)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnRestore)
        Me.Controls.Add(Me.btnBackup)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.btnImport)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 52)
        Me.Menu = Me.mainMenu1
        Me.Name = "Form1"
        Me.Text = "POCSV 1.02"
        Me.ResumeLayout(False)

    End Sub

End Class
