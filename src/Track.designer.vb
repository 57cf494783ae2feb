<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Track
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Title As System.Windows.Forms.TextBox
    Friend WithEvents TrackNbr As System.Windows.Forms.Label
    Friend WithEvents PlayTime As System.Windows.Forms.Label
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Friend WithEvents ChkRip As System.Windows.Forms.CheckBox
    Friend WithEvents CmdCont As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Title = New System.Windows.Forms.TextBox
        Me.TrackNbr = New System.Windows.Forms.Label
        Me.PlayTime = New System.Windows.Forms.Label
        Me.lblSize = New System.Windows.Forms.Label
        Me.ChkRip = New System.Windows.Forms.CheckBox
        Me.CmdCont = New System.Windows.Forms.Button
        Me.LngLength = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Title
        '
        Me.Title.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Title.Location = New System.Drawing.Point(16, 0)
        Me.Title.Name = "Title"
        Me.Title.Size = New System.Drawing.Size(328, 13)
        Me.Title.TabIndex = 0
        Me.Title.Text = ""
        '
        'TrackNbr
        '
        Me.TrackNbr.Location = New System.Drawing.Point(360, 0)
        Me.TrackNbr.Name = "TrackNbr"
        Me.TrackNbr.Size = New System.Drawing.Size(32, 16)
        Me.TrackNbr.TabIndex = 1
        '
        'PlayTime
        '
        Me.PlayTime.Location = New System.Drawing.Point(400, 0)
        Me.PlayTime.Name = "PlayTime"
        Me.PlayTime.Size = New System.Drawing.Size(56, 16)
        Me.PlayTime.TabIndex = 2
        '
        'lblSize
        '
        Me.lblSize.Location = New System.Drawing.Point(464, 0)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(64, 16)
        Me.lblSize.TabIndex = 3
        '
        'ChkRip
        '
        Me.ChkRip.Location = New System.Drawing.Point(0, 0)
        Me.ChkRip.Name = "ChkRip"
        Me.ChkRip.Size = New System.Drawing.Size(16, 16)
        Me.ChkRip.TabIndex = 4
        '
        'CmdCont
        '
        Me.CmdCont.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdCont.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdCont.Location = New System.Drawing.Point(536, 0)
        Me.CmdCont.Name = "CmdCont"
        Me.CmdCont.Size = New System.Drawing.Size(40, 18)
        Me.CmdCont.TabIndex = 5
        Me.CmdCont.Text = "Play"
        '
        'LngLength
        '
        Me.LngLength.Location = New System.Drawing.Point(344, 0)
        Me.LngLength.Name = "LngLength"
        Me.LngLength.TabIndex = 6
        Me.LngLength.Text = "Len"
        Me.LngLength.Visible = False
        '
        'Track
        '
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Controls.Add(Me.LngLength)
        Me.Controls.Add(Me.CmdCont)
        Me.Controls.Add(Me.ChkRip)
        Me.Controls.Add(Me.lblSize)
        Me.Controls.Add(Me.PlayTime)
        Me.Controls.Add(Me.TrackNbr)
        Me.Controls.Add(Me.Title)
        Me.Name = "Track"
        Me.Size = New System.Drawing.Size(584, 19)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LngLength As System.Windows.Forms.Label

End Class
