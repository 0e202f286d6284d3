Option Strict On

Partial Class Form1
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
    Friend WithEvents lblInstruct As System.Windows.Forms.Label
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents btnOld As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents btnStart As System.Windows.Forms.ToolBarButton
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.lblInstruct = New System.Windows.Forms.Label()
        Me.ToolBar1 = New System.Windows.Forms.ToolBar()
        Me.btnStart = New System.Windows.Forms.ToolBarButton()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.btnOld = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SuspendLayout()
        '
        'lblInstruct
        '
        Me.lblInstruct.BackColor = System.Drawing.Color.LightGreen
        Me.lblInstruct.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInstruct.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInstruct.Location = New System.Drawing.Point(16, 8)
        Me.lblInstruct.Name = "lblInstruct"
        Me.lblInstruct.Size = New System.Drawing.Size(448, 88)
        Me.lblInstruct.TabIndex = 0
        Me.lblInstruct.Text = "Select the database you want to convert from PFL version 1.5x to version 2.x"
        '
        'ToolBar1
        '
        Me.ToolBar1.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.btnStart})
        Me.ToolBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.ImageList = Me.ImageList1
        Me.ToolBar1.Location = New System.Drawing.Point(0, 292)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(480, 42)
        Me.ToolBar1.TabIndex = 1
        '
        'btnStart
        '
        Me.btnStart.ImageIndex = 0
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Text = "Start"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 270)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(480, 22)
        Me.StatusBar1.SizingGrip = False
        Me.StatusBar1.TabIndex = 2
        Me.StatusBar1.Text = "Ready..."
        '
        'txtPath
        '
        Me.txtPath.Location = New System.Drawing.Point(8, 112)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.Size = New System.Drawing.Size(376, 20)
        Me.txtPath.TabIndex = 3
        Me.txtPath.Text = "C:\Program Files\Pocket Flight Log\Data\PFL2.mdb"
        '
        'btnOld
        '
        Me.btnOld.Location = New System.Drawing.Point(392, 112)
        Me.btnOld.Name = "btnOld"
        Me.btnOld.Size = New System.Drawing.Size(75, 23)
        Me.btnOld.TabIndex = 4
        Me.btnOld.Text = "Browse"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(480, 334)
        Me.Controls.Add(Me.btnOld)
        Me.Controls.Add(Me.txtPath)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.ToolBar1)
        Me.Controls.Add(Me.lblInstruct)
        Me.Name = "Form1"
        Me.Text = "PFL Database Conversion Tool"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
