Partial Public Class Form1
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
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents RB_Grouped As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Ungrouped As System.Windows.Forms.RadioButton
    Friend WithEvents Button_GetList As System.Windows.Forms.Button
    Friend WithEvents Button_SaveList As System.Windows.Forms.Button
    Friend WithEvents RB_Pocket As System.Windows.Forms.RadioButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.Button_GetList = New System.Windows.Forms.Button
        Me.Button_SaveList = New System.Windows.Forms.Button
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.RB_Grouped = New System.Windows.Forms.RadioButton
        Me.RB_Ungrouped = New System.Windows.Forms.RadioButton
        Me.RB_Pocket = New System.Windows.Forms.RadioButton
        Me.SuspendLayout()
        '
        'Button_GetList
        '
        Me.Button_GetList.Location = New System.Drawing.Point(8, 0)
        Me.Button_GetList.Name = "Button_GetList"
        Me.Button_GetList.Size = New System.Drawing.Size(104, 23)
        Me.Button_GetList.TabIndex = 0
        Me.Button_GetList.Text = "GetList"
        '
        'Button_SaveList
        '
        Me.Button_SaveList.Location = New System.Drawing.Point(8, 24)
        Me.Button_SaveList.Name = "Button_SaveList"
        Me.Button_SaveList.Size = New System.Drawing.Size(104, 23)
        Me.Button_SaveList.TabIndex = 0
        Me.Button_SaveList.Text = "SaveList"
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right
        Me.TextBox1.BackColor = System.Drawing.Color.White
        Me.TextBox1.ForeColor = System.Drawing.Color.Black
        Me.TextBox1.Location = New System.Drawing.Point(8, 48)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox1.Size = New System.Drawing.Size(232, 168)
        Me.TextBox1.TabIndex = 2
        Me.TextBox1.Text = ""
        '
        'RB_Grouped
        '
        Me.RB_Grouped.Location = New System.Drawing.Point(120, 0)
        Me.RB_Grouped.Name = "RB_Grouped"
        Me.RB_Grouped.Size = New System.Drawing.Size(120, 16)
        Me.RB_Grouped.TabIndex = 3
        Me.RB_Grouped.Text = "Turf (Grouped)"
        '
        'RB_Ungrouped
        '
        Me.RB_Ungrouped.Checked = True
        Me.RB_Ungrouped.Location = New System.Drawing.Point(120, 16)
        Me.RB_Ungrouped.Name = "RB_Ungrouped"
        Me.RB_Ungrouped.Size = New System.Drawing.Size(120, 16)
        Me.RB_Ungrouped.TabIndex = 3
        Me.RB_Ungrouped.TabStop = True
        Me.RB_Ungrouped.Text = "Turf (Ungrouped)"
        '
        'RB_Pocket
        '
        Me.RB_Pocket.Location = New System.Drawing.Point(120, 32)
        Me.RB_Pocket.Name = "RB_Pocket"
        Me.RB_Pocket.Size = New System.Drawing.Size(120, 16)
        Me.RB_Pocket.TabIndex = 3
        Me.RB_Pocket.Text = "Pocket"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(248, 221)
        Me.Controls.Add(Me.RB_Grouped)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Button_GetList)
        Me.Controls.Add(Me.Button_SaveList)
        Me.Controls.Add(Me.RB_Ungrouped)
        Me.Controls.Add(Me.RB_Pocket)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(256, 248)
        Me.Name = "Form1"
        Me.Text = "VZ Contents Grabber"
        Me.ResumeLayout(False)

    End Sub

End Class
