<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtVCF = New System.Windows.Forms.TextBox()
        Me.butBrowse = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.chkRDFbinary = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkRDFmultistate = New System.Windows.Forms.CheckBox()
        Me.butConvert = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Select VCF file:"
        '
        'txtVCF
        '
        Me.txtVCF.Location = New System.Drawing.Point(97, 6)
        Me.txtVCF.Name = "txtVCF"
        Me.txtVCF.Size = New System.Drawing.Size(294, 20)
        Me.txtVCF.TabIndex = 1
        '
        'butBrowse
        '
        Me.butBrowse.Location = New System.Drawing.Point(397, 6)
        Me.butBrowse.Name = "butBrowse"
        Me.butBrowse.Size = New System.Drawing.Size(22, 20)
        Me.butBrowse.TabIndex = 2
        Me.butBrowse.Text = "..."
        Me.butBrowse.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Filter = "VCF-Dateien|*.vcf"
        '
        'chkRDFbinary
        '
        Me.chkRDFbinary.AutoSize = True
        Me.chkRDFbinary.Checked = True
        Me.chkRDFbinary.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRDFbinary.Location = New System.Drawing.Point(12, 55)
        Me.chkRDFbinary.Name = "chkRDFbinary"
        Me.chkRDFbinary.Size = New System.Drawing.Size(79, 17)
        Me.chkRDFbinary.TabIndex = 4
        Me.chkRDFbinary.Text = "binary RDF"
        Me.chkRDFbinary.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Convert to:"
        '
        'chkRDFmultistate
        '
        Me.chkRDFmultistate.AutoSize = True
        Me.chkRDFmultistate.Location = New System.Drawing.Point(12, 78)
        Me.chkRDFmultistate.Name = "chkRDFmultistate"
        Me.chkRDFmultistate.Size = New System.Drawing.Size(95, 17)
        Me.chkRDFmultistate.TabIndex = 6
        Me.chkRDFmultistate.Text = "multistate RDF"
        Me.chkRDFmultistate.UseVisualStyleBackColor = True
        '
        'butConvert
        '
        Me.butConvert.Enabled = False
        Me.butConvert.Location = New System.Drawing.Point(316, 72)
        Me.butConvert.Name = "butConvert"
        Me.butConvert.Size = New System.Drawing.Size(75, 23)
        Me.butConvert.TabIndex = 7
        Me.butConvert.Text = "Convert"
        Me.butConvert.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(85, 139)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(245, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "© 2019 Galriro Technology Ltd. All rights reserved."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label4.Location = New System.Drawing.Point(147, 117)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(109, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "expires at 01.01.2020"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(433, 158)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.butConvert)
        Me.Controls.Add(Me.chkRDFmultistate)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.chkRDFbinary)
        Me.Controls.Add(Me.butBrowse)
        Me.Controls.Add(Me.txtVCF)
        Me.Controls.Add(Me.Label1)
        Me.MaximumSize = New System.Drawing.Size(449, 197)
        Me.MinimumSize = New System.Drawing.Size(449, 197)
        Me.Name = "Form1"
        Me.Text = "VCF2RDF Converter"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtVCF As System.Windows.Forms.TextBox
    Friend WithEvents butBrowse As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents chkRDFbinary As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkRDFmultistate As System.Windows.Forms.CheckBox
    Friend WithEvents butConvert As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label

End Class
