<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.dgvBoard = New System.Windows.Forms.DataGridView()
        Me.dgvInput = New System.Windows.Forms.DataGridView()
        Me.btnShuffle = New System.Windows.Forms.Button()
        Me.btnSolve = New System.Windows.Forms.Button()
        Me.btnLoadInput = New System.Windows.Forms.Button()
        Me.txtSolution = New System.Windows.Forms.TextBox()
        Me.randomShuffleBtn = New System.Windows.Forms.Button()
        CType(Me.dgvBoard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvInput, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvBoard
        '
        Me.dgvBoard.Location = New System.Drawing.Point(215, 12)
        Me.dgvBoard.Name = "dgvBoard"
        Me.dgvBoard.Size = New System.Drawing.Size(180, 180)
        Me.dgvBoard.TabIndex = 0
        '
        'dgvInput
        '
        Me.dgvInput.Location = New System.Drawing.Point(12, 12)
        Me.dgvInput.Name = "dgvInput"
        Me.dgvInput.Size = New System.Drawing.Size(180, 180)
        Me.dgvInput.TabIndex = 1
        '
        'btnShuffle
        '
        Me.btnShuffle.Location = New System.Drawing.Point(215, 200)
        Me.btnShuffle.Name = "btnShuffle"
        Me.btnShuffle.Size = New System.Drawing.Size(85, 30)
        Me.btnShuffle.TabIndex = 2
        Me.btnShuffle.Text = "Shuffle"
        Me.btnShuffle.UseVisualStyleBackColor = True
        '
        'btnSolve
        '
        Me.btnSolve.Location = New System.Drawing.Point(310, 200)
        Me.btnSolve.Name = "btnSolve"
        Me.btnSolve.Size = New System.Drawing.Size(85, 30)
        Me.btnSolve.TabIndex = 3
        Me.btnSolve.Text = "Solve"
        Me.btnSolve.UseVisualStyleBackColor = True
        '
        'btnLoadInput
        '
        Me.btnLoadInput.Location = New System.Drawing.Point(99, 198)
        Me.btnLoadInput.Name = "btnLoadInput"
        Me.btnLoadInput.Size = New System.Drawing.Size(93, 30)
        Me.btnLoadInput.TabIndex = 4
        Me.btnLoadInput.Text = "Load Input"
        Me.btnLoadInput.UseVisualStyleBackColor = True
        '
        'txtSolution
        '
        Me.txtSolution.Location = New System.Drawing.Point(410, 12)
        Me.txtSolution.Multiline = True
        Me.txtSolution.Name = "txtSolution"
        Me.txtSolution.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtSolution.Size = New System.Drawing.Size(200, 218)
        Me.txtSolution.TabIndex = 5
        '
        'randomShuffleBtn
        '
        Me.randomShuffleBtn.Location = New System.Drawing.Point(12, 198)
        Me.randomShuffleBtn.Name = "randomShuffleBtn"
        Me.randomShuffleBtn.Size = New System.Drawing.Size(85, 30)
        Me.randomShuffleBtn.TabIndex = 6
        Me.randomShuffleBtn.Text = "Random"
        Me.randomShuffleBtn.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(624, 247)
        Me.Controls.Add(Me.randomShuffleBtn)
        Me.Controls.Add(Me.txtSolution)
        Me.Controls.Add(Me.btnLoadInput)
        Me.Controls.Add(Me.btnSolve)
        Me.Controls.Add(Me.btnShuffle)
        Me.Controls.Add(Me.dgvInput)
        Me.Controls.Add(Me.dgvBoard)
        Me.Name = "Form1"
        Me.Text = "3x3 Puzzle Solver"
        CType(Me.dgvBoard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvInput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvBoard As DataGridView
    Friend WithEvents dgvInput As DataGridView
    Friend WithEvents btnShuffle As Button
    Friend WithEvents btnSolve As Button
    Friend WithEvents btnLoadInput As Button
    Friend WithEvents txtSolution As TextBox
    Friend WithEvents randomShuffleBtn As Button
End Class
