Partial Class frm_license_screen
    Inherits frm_Base_form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.lnkInformativa = New System.Windows.Forms.LinkLabel()
        Me.chkInformativa = New System.Windows.Forms.CheckBox()
        Me.lblArticoli = New System.Windows.Forms.Label()
        Me.rbtnNonApprovo = New System.Windows.Forms.RadioButton()
        Me.rbtnNotAgree = New System.Windows.Forms.RadioButton()
        Me.rbtnApprovo = New System.Windows.Forms.RadioButton()
        Me.rbtnAgree = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Location = New System.Drawing.Point(13, 9)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(735, 157)
        Me.RichTextBox1.TabIndex = 0
        Me.RichTextBox1.Text = ""
        '
        'lnkInformativa
        '
        Me.lnkInformativa.AutoSize = True
        Me.lnkInformativa.Location = New System.Drawing.Point(15, 2)
        Me.lnkInformativa.Name = "lnkInformativa"
        Me.lnkInformativa.Size = New System.Drawing.Size(163, 13)
        Me.lnkInformativa.TabIndex = 15
        Me.lnkInformativa.TabStop = True
        Me.lnkInformativa.Text = "Accetto l'informativa sulla privacy"
        '
        'chkInformativa
        '
        Me.chkInformativa.AutoSize = True
        Me.chkInformativa.BackColor = System.Drawing.Color.Transparent
        Me.chkInformativa.Location = New System.Drawing.Point(0, -2)
        Me.chkInformativa.Name = "chkInformativa"
        Me.chkInformativa.Size = New System.Drawing.Size(15, 14)
        Me.chkInformativa.TabIndex = 14
        Me.chkInformativa.UseVisualStyleBackColor = False
        '
        'lblArticoli
        '
        Me.lblArticoli.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblArticoli.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArticoli.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblArticoli.Location = New System.Drawing.Point(8, 29)
        Me.lblArticoli.Name = "lblArticoli"
        Me.lblArticoli.Size = New System.Drawing.Size(723, 22)
        Me.lblArticoli.TabIndex = 13
        Me.lblArticoli.Text = "Ai sensi dell'art. 1341 c.c. dichiaro di approvare i termini della licenza 1, 2, " & _
            "3, 4, 5, 6, 7 e 8."
        Me.lblArticoli.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'rbtnNonApprovo
        '
        Me.rbtnNonApprovo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbtnNonApprovo.AutoSize = True
        Me.rbtnNonApprovo.Checked = True
        Me.rbtnNonApprovo.Location = New System.Drawing.Point(621, 0)
        Me.rbtnNonApprovo.Name = "rbtnNonApprovo"
        Me.rbtnNonApprovo.Size = New System.Drawing.Size(87, 17)
        Me.rbtnNonApprovo.TabIndex = 11
        Me.rbtnNonApprovo.TabStop = True
        Me.rbtnNonApprovo.Text = "Non approvo"
        Me.rbtnNonApprovo.UseVisualStyleBackColor = True
        '
        'rbtnNotAgree
        '
        Me.rbtnNotAgree.AutoSize = True
        Me.rbtnNotAgree.Checked = True
        Me.rbtnNotAgree.Dock = System.Windows.Forms.DockStyle.Right
        Me.rbtnNotAgree.Location = New System.Drawing.Point(592, 0)
        Me.rbtnNotAgree.Name = "rbtnNotAgree"
        Me.rbtnNotAgree.Size = New System.Drawing.Size(131, 21)
        Me.rbtnNotAgree.TabIndex = 11
        Me.rbtnNotAgree.TabStop = True
        Me.rbtnNotAgree.Text = "Non accetto la licenza"
        Me.rbtnNotAgree.UseVisualStyleBackColor = True
        '
        'rbtnApprovo
        '
        Me.rbtnApprovo.AutoSize = True
        Me.rbtnApprovo.Location = New System.Drawing.Point(0, -2)
        Me.rbtnApprovo.Name = "rbtnApprovo"
        Me.rbtnApprovo.Size = New System.Drawing.Size(65, 17)
        Me.rbtnApprovo.TabIndex = 10
        Me.rbtnApprovo.Text = "Approvo"
        Me.rbtnApprovo.UseVisualStyleBackColor = True
        '
        'rbtnAgree
        '
        Me.rbtnAgree.AutoSize = True
        Me.rbtnAgree.Dock = System.Windows.Forms.DockStyle.Left
        Me.rbtnAgree.Location = New System.Drawing.Point(0, 0)
        Me.rbtnAgree.Name = "rbtnAgree"
        Me.rbtnAgree.Size = New System.Drawing.Size(109, 21)
        Me.rbtnAgree.TabIndex = 10
        Me.rbtnAgree.Text = "Accetto la licenza"
        Me.rbtnAgree.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblArticoli, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel3, 0, 3)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(13, 173)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.Padding = New System.Windows.Forms.Padding(5, 2, 0, 2)
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 55.31915!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 44.68085!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(734, 110)
        Me.TableLayoutPanel1.TabIndex = 11
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.rbtnAgree)
        Me.Panel1.Controls.Add(Me.rbtnNotAgree)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(8, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(723, 21)
        Me.Panel1.TabIndex = 16
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.rbtnApprovo)
        Me.Panel2.Controls.Add(Me.rbtnNonApprovo)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(8, 54)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(723, 22)
        Me.Panel2.TabIndex = 17
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.lnkInformativa)
        Me.Panel3.Controls.Add(Me.chkInformativa)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(8, 82)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(723, 23)
        Me.Panel3.TabIndex = 18
        '
        'frm_license_screen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(759, 290)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.RichTextBox1)
        Me.enable_nextButton = False
        Me.enable_previousButton = False
        Me.Name = "frm_license_screen"
        Me.Text = ""
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents rbtnNotAgree As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnAgree As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnNonApprovo As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnApprovo As System.Windows.Forms.RadioButton
    Friend WithEvents lblArticoli As System.Windows.Forms.Label
    Friend WithEvents lnkInformativa As System.Windows.Forms.LinkLabel
    Friend WithEvents chkInformativa As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
End Class
