<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetUp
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SetUp))
        Me.Pict = New System.Windows.Forms.Panel()
        Me.Lbl3 = New System.Windows.Forms.Label()
        Me.Lbl2 = New System.Windows.Forms.Label()
        Me.Lbl1 = New System.Windows.Forms.Label()
        Me.Lbl0 = New System.Windows.Forms.Label()
        Me.SaveDlg = New System.Windows.Forms.SaveFileDialog()
        Me.Pict.SuspendLayout()
        Me.SuspendLayout()
        '
        'Pict
        '
        Me.Pict.BackColor = System.Drawing.SystemColors.Window
        Me.Pict.BackgroundImage = CType(resources.GetObject("Pict.BackgroundImage"), System.Drawing.Image)
        Me.Pict.Controls.Add(Me.Lbl3)
        Me.Pict.Controls.Add(Me.Lbl2)
        Me.Pict.Controls.Add(Me.Lbl1)
        Me.Pict.Controls.Add(Me.Lbl0)
        Me.Pict.Cursor = System.Windows.Forms.Cursors.Default
        Me.Pict.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Pict.Location = New System.Drawing.Point(1, 1)
        Me.Pict.Name = "Pict"
        Me.Pict.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Pict.Size = New System.Drawing.Size(842, 583)
        Me.Pict.TabIndex = 1
        '
        'Lbl3
        '
        Me.Lbl3.BackColor = System.Drawing.Color.Transparent
        Me.Lbl3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Lbl3.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Lbl3.ForeColor = System.Drawing.Color.Black
        Me.Lbl3.Location = New System.Drawing.Point(215, 284)
        Me.Lbl3.Name = "Lbl3"
        Me.Lbl3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Lbl3.Size = New System.Drawing.Size(483, 20)
        Me.Lbl3.TabIndex = 4
        Me.Lbl3.Text = "Έξοδος"
        '
        'Lbl2
        '
        Me.Lbl2.BackColor = System.Drawing.Color.Transparent
        Me.Lbl2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Lbl2.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Lbl2.ForeColor = System.Drawing.Color.Black
        Me.Lbl2.Location = New System.Drawing.Point(215, 260)
        Me.Lbl2.Name = "Lbl2"
        Me.Lbl2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Lbl2.Size = New System.Drawing.Size(483, 20)
        Me.Lbl2.TabIndex = 3
        Me.Lbl2.Text = "Ταυτότητα εγκατάστασης"
        '
        'Lbl1
        '
        Me.Lbl1.BackColor = System.Drawing.Color.Transparent
        Me.Lbl1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Lbl1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Lbl1.ForeColor = System.Drawing.Color.Black
        Me.Lbl1.Location = New System.Drawing.Point(215, 236)
        Me.Lbl1.Name = "Lbl1"
        Me.Lbl1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Lbl1.Size = New System.Drawing.Size(483, 20)
        Me.Lbl1.TabIndex = 2
        Me.Lbl1.Text = "Εγκατάσταση Microsoft SQL Server Desktop Edition"
        '
        'Lbl0
        '
        Me.Lbl0.BackColor = System.Drawing.Color.Transparent
        Me.Lbl0.Cursor = System.Windows.Forms.Cursors.Default
        Me.Lbl0.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Lbl0.ForeColor = System.Drawing.Color.Black
        Me.Lbl0.Location = New System.Drawing.Point(215, 212)
        Me.Lbl0.Name = "Lbl0"
        Me.Lbl0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Lbl0.Size = New System.Drawing.Size(483, 20)
        Me.Lbl0.TabIndex = 1
        Me.Lbl0.Text = "Εγκατάσταση προγράμματος"
        '
        'SetUp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(846, 577)
        Me.Controls.Add(Me.Pict)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "SetUp"
        Me.Text = "SetUp"
        Me.Pict.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Pict As System.Windows.Forms.Panel
    Public WithEvents Lbl3 As System.Windows.Forms.Label
    Public WithEvents Lbl2 As System.Windows.Forms.Label
    Public WithEvents Lbl1 As System.Windows.Forms.Label
    Public WithEvents Lbl0 As System.Windows.Forms.Label
    Friend WithEvents SaveDlg As System.Windows.Forms.SaveFileDialog
End Class
