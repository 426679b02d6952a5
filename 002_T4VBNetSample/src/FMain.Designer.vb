Partial Class FMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lbLog As System.Windows.Forms.ListBox
    Friend WithEvents btRead As System.Windows.Forms.Button
    Friend WithEvents btSelect As System.Windows.Forms.Button
    Friend WithEvents btWrite00 As System.Windows.Forms.Button
    Friend WithEvents btWriteFF As System.Windows.Forms.Button
    Friend WithEvents btOpenCOM1 As System.Windows.Forms.Button
    Friend WithEvents btOpenCOM2 As System.Windows.Forms.Button
    Friend WithEvents btOpenFind As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btOpenCOM1 = New System.Windows.Forms.Button
        Me.lbLog = New System.Windows.Forms.ListBox
        Me.btRead = New System.Windows.Forms.Button
        Me.btSelect = New System.Windows.Forms.Button
        Me.btWrite00 = New System.Windows.Forms.Button
        Me.btWriteFF = New System.Windows.Forms.Button
        Me.btOpenCOM2 = New System.Windows.Forms.Button
        Me.btOpenFind = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btOpenCOM1
        '
        Me.btOpenCOM1.Location = New System.Drawing.Point(16, 200)
        Me.btOpenCOM1.Name = "btOpenCOM1"
        Me.btOpenCOM1.Size = New System.Drawing.Size(88, 48)
        Me.btOpenCOM1.TabIndex = 0
        Me.btOpenCOM1.Text = "Open (COM1)"
        '
        'lbLog
        '
        Me.lbLog.Location = New System.Drawing.Point(8, 8)
        Me.lbLog.Name = "lbLog"
        Me.lbLog.Size = New System.Drawing.Size(312, 173)
        Me.lbLog.TabIndex = 1
        '
        'btRead
        '
        Me.btRead.Location = New System.Drawing.Point(224, 200)
        Me.btRead.Name = "btRead"
        Me.btRead.Size = New System.Drawing.Size(88, 48)
        Me.btRead.TabIndex = 2
        Me.btRead.Text = "Read"
        '
        'btSelect
        '
        Me.btSelect.Location = New System.Drawing.Point(128, 200)
        Me.btSelect.Name = "btSelect"
        Me.btSelect.Size = New System.Drawing.Size(88, 48)
        Me.btSelect.TabIndex = 3
        Me.btSelect.Text = "Select"
        '
        'btWrite00
        '
        Me.btWrite00.Location = New System.Drawing.Point(128, 256)
        Me.btWrite00.Name = "btWrite00"
        Me.btWrite00.Size = New System.Drawing.Size(88, 48)
        Me.btWrite00.TabIndex = 4
        Me.btWrite00.Text = "Write (00)"
        '
        'btWriteFF
        '
        Me.btWriteFF.Location = New System.Drawing.Point(224, 256)
        Me.btWriteFF.Name = "btWriteFF"
        Me.btWriteFF.Size = New System.Drawing.Size(88, 48)
        Me.btWriteFF.TabIndex = 5
        Me.btWriteFF.Text = "Write (FF)"
        '
        'btOpenCOM2
        '
        Me.btOpenCOM2.Location = New System.Drawing.Point(16, 256)
        Me.btOpenCOM2.Name = "btOpenCOM2"
        Me.btOpenCOM2.Size = New System.Drawing.Size(88, 48)
        Me.btOpenCOM2.TabIndex = 6
        Me.btOpenCOM2.Text = "Open (COM2)"
        '
        'btOpenFind
        '
        Me.btOpenFind.Location = New System.Drawing.Point(16, 312)
        Me.btOpenFind.Name = "btOpenFind"
        Me.btOpenFind.Size = New System.Drawing.Size(88, 48)
        Me.btOpenFind.TabIndex = 7
        Me.btOpenFind.Text = "Open (Find)"
        '
        'FMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(328, 382)
        Me.Controls.Add(Me.btOpenFind)
        Me.Controls.Add(Me.btOpenCOM2)
        Me.Controls.Add(Me.btWriteFF)
        Me.Controls.Add(Me.btWrite00)
        Me.Controls.Add(Me.btSelect)
        Me.Controls.Add(Me.btRead)
        Me.Controls.Add(Me.lbLog)
        Me.Controls.Add(Me.btOpenCOM1)
        Me.Name = "FMain"
        Me.Text = "Form1"
        Me.ResumeLayout(False)

    End Sub

End Class
