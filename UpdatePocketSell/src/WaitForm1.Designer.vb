<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class WaitForm1
    Inherits DevExpress.XtraWaitForm.WaitForm

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.LabelCaption = New System.Windows.Forms.Label()
        Me.LabelDescrizione = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LabelCaption
        '
        Me.LabelCaption.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelCaption.Font = New System.Drawing.Font("Verdana", 11.0!, System.Drawing.FontStyle.Bold)
        Me.LabelCaption.ForeColor = System.Drawing.Color.White
        Me.LabelCaption.Name = "LabelCaption"
        Me.LabelCaption.Size = New System.Drawing.Size(297, 40)
        Me.LabelCaption.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LabelDescrizione
        '
        Me.LabelDescrizione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDescrizione.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.LabelDescrizione.ForeColor = System.Drawing.Color.White
        Me.LabelDescrizione.Name = "LabelDescrizione"
        Me.LabelDescrizione.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'WaitForm1
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(73, Byte), Integer), CType(CType(88, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(297, 76)
        Me.Controls.Add(Me.LabelDescrizione)
        Me.Controls.Add(Me.LabelCaption)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "WaitForm1"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LabelCaption As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizione As System.Windows.Forms.Label
End Class
