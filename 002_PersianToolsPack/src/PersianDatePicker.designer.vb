<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PersianDatePicker
    Inherits System.Windows.Forms.UserControl

    'PersianDatePicker overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The calendar window is only hidden when it closes, so it is released with the picker.
        If disposing Then frmMonth.Dispose()
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnDropDown As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents txbDate As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnDropDown = New System.Windows.Forms.Button
        Me.txbDate = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnDropDown
        '
        Me.btnDropDown.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnDropDown.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.btnDropDown.Location = New System.Drawing.Point(0, 0)
        Me.btnDropDown.Name = "btnDropDown"
        Me.btnDropDown.Size = New System.Drawing.Size(24, 20)
        Me.btnDropDown.TabIndex = 0
        Me.btnDropDown.Text = "..."
        '
        'txbDate
        '
        Me.txbDate.AutoSize = False
        Me.txbDate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txbDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txbDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txbDate.Location = New System.Drawing.Point(0, 0)
        Me.txbDate.Name = "txbDate"
        Me.txbDate.Size = New System.Drawing.Size(140, 20)
        Me.txbDate.TabIndex = 1
        Me.txbDate.Text = ""
        Me.txbDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.btnDropDown)
        Me.Panel1.Controls.Add(Me.txbDate)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(144, 24)
        Me.Panel1.TabIndex = 2
        '
        'PersianDatePicker
        '
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name = "PersianDatePicker"
        Me.Size = New System.Drawing.Size(144, 24)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

End Class
