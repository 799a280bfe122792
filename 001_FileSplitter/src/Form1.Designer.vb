<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ButtonSplit = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBoxWordsPerFile = New System.Windows.Forms.TextBox
        Me.TextBoxWordList = New System.Windows.Forms.TextBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.ButtonSplit)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TextBoxWordsPerFile)
        Me.GroupBox1.Controls.Add(Me.TextBoxWordList)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(143, 100)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Word List"
        '
        'ButtonSplit
        '
        Me.ButtonSplit.Location = New System.Drawing.Point(34, 71)
        Me.ButtonSplit.Name = "ButtonSplit"
        Me.ButtonSplit.Size = New System.Drawing.Size(75, 23)
        Me.ButtonSplit.TabIndex = 5
        Me.ButtonSplit.Text = "Split"
        Me.ButtonSplit.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Words per File"
        '
        'TextBoxWordsPerFile
        '
        Me.TextBoxWordsPerFile.Location = New System.Drawing.Point(87, 45)
        Me.TextBoxWordsPerFile.Name = "TextBoxWordsPerFile"
        Me.TextBoxWordsPerFile.Size = New System.Drawing.Size(50, 20)
        Me.TextBoxWordsPerFile.TabIndex = 3
        Me.TextBoxWordsPerFile.Text = "150000"
        Me.TextBoxWordsPerFile.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBoxWordList
        '
        Me.TextBoxWordList.AllowDrop = True
        Me.TextBoxWordList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxWordList.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TextBoxWordList.Location = New System.Drawing.Point(6, 19)
        Me.TextBoxWordList.Name = "TextBoxWordList"
        Me.TextBoxWordList.Size = New System.Drawing.Size(131, 20)
        Me.TextBoxWordList.TabIndex = 0
        Me.TextBoxWordList.TabStop = False
        Me.TextBoxWordList.Text = "Drag + Drop word list here"
        Me.TextBoxWordList.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(167, 122)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Splitter"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxWordsPerFile As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxWordList As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSplit As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
