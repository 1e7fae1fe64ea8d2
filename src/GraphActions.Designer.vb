<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GraphActions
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
        Me.components = New System.ComponentModel.Container()
        Me.ButtonCopyGraphData = New System.Windows.Forms.Button()
        Me.ButtonCopyGraph = New System.Windows.Forms.Button()
        Me.ButtonPrintGraph = New System.Windows.Forms.Button()
        Me.TimerGraphActions = New System.Windows.Forms.Timer(Me.components)
        Me.ButtonCompare = New System.Windows.Forms.Button()
        Me.ButtonLeft10 = New System.Windows.Forms.Button()
        Me.ButtonRight10 = New System.Windows.Forms.Button()
        Me.ButtonLeft1 = New System.Windows.Forms.Button()
        Me.ButtonRight1 = New System.Windows.Forms.Button()
        Me.ToolTipGraphActions = New System.Windows.Forms.ToolTip(Me.components)
        Me.ButtonApplyHForce = New System.Windows.Forms.Button()
        Me.GroupBoxScaleOffset = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LabelScale = New System.Windows.Forms.Label()
        Me.TextBoxOffset = New System.Windows.Forms.TextBox()
        Me.TextBoxScaleFactor = New System.Windows.Forms.TextBox()
        Me.ButtonApplyVForce = New System.Windows.Forms.Button()
        Me.ButtonApplyDistance = New System.Windows.Forms.Button()
        Me.GroupBoxScaleOffset.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonCopyGraphData
        '
        Me.ButtonCopyGraphData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonCopyGraphData.Location = New System.Drawing.Point(12, 3)
        Me.ButtonCopyGraphData.Name = "ButtonCopyGraphData"
        Me.ButtonCopyGraphData.Size = New System.Drawing.Size(118, 26)
        Me.ButtonCopyGraphData.TabIndex = 0
        Me.ButtonCopyGraphData.Text = "Copy Data Displayed"
        Me.ButtonCopyGraphData.UseVisualStyleBackColor = True
        '
        'ButtonCopyGraph
        '
        Me.ButtonCopyGraph.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonCopyGraph.Location = New System.Drawing.Point(12, 30)
        Me.ButtonCopyGraph.Name = "ButtonCopyGraph"
        Me.ButtonCopyGraph.Size = New System.Drawing.Size(118, 26)
        Me.ButtonCopyGraph.TabIndex = 1
        Me.ButtonCopyGraph.Text = "Copy Graph"
        Me.ButtonCopyGraph.UseVisualStyleBackColor = True
        '
        'ButtonPrintGraph
        '
        Me.ButtonPrintGraph.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonPrintGraph.Location = New System.Drawing.Point(12, 57)
        Me.ButtonPrintGraph.Name = "ButtonPrintGraph"
        Me.ButtonPrintGraph.Size = New System.Drawing.Size(118, 26)
        Me.ButtonPrintGraph.TabIndex = 2
        Me.ButtonPrintGraph.Text = "Print Graph"
        Me.ButtonPrintGraph.UseVisualStyleBackColor = True
        '
        'TimerGraphActions
        '
        Me.TimerGraphActions.Interval = 500
        '
        'ButtonCompare
        '
        Me.ButtonCompare.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonCompare.Location = New System.Drawing.Point(12, 176)
        Me.ButtonCompare.Name = "ButtonCompare"
        Me.ButtonCompare.Size = New System.Drawing.Size(118, 26)
        Me.ButtonCompare.TabIndex = 3
        Me.ButtonCompare.Text = "Open Comparison"
        Me.ButtonCompare.UseVisualStyleBackColor = True
        Me.ButtonCompare.Visible = False
        '
        'ButtonLeft10
        '
        Me.ButtonLeft10.Location = New System.Drawing.Point(9, 204)
        Me.ButtonLeft10.Name = "ButtonLeft10"
        Me.ButtonLeft10.Size = New System.Drawing.Size(30, 22)
        Me.ButtonLeft10.TabIndex = 4
        Me.ButtonLeft10.Text = "<<"
        Me.ButtonLeft10.UseVisualStyleBackColor = True
        Me.ButtonLeft10.Visible = False
        '
        'ButtonRight10
        '
        Me.ButtonRight10.Location = New System.Drawing.Point(105, 204)
        Me.ButtonRight10.Name = "ButtonRight10"
        Me.ButtonRight10.Size = New System.Drawing.Size(30, 22)
        Me.ButtonRight10.TabIndex = 5
        Me.ButtonRight10.Text = ">>"
        Me.ButtonRight10.UseVisualStyleBackColor = True
        Me.ButtonRight10.Visible = False
        '
        'ButtonLeft1
        '
        Me.ButtonLeft1.Location = New System.Drawing.Point(41, 204)
        Me.ButtonLeft1.Name = "ButtonLeft1"
        Me.ButtonLeft1.Size = New System.Drawing.Size(30, 22)
        Me.ButtonLeft1.TabIndex = 6
        Me.ButtonLeft1.Text = "<"
        Me.ButtonLeft1.UseVisualStyleBackColor = True
        Me.ButtonLeft1.Visible = False
        '
        'ButtonRight1
        '
        Me.ButtonRight1.Location = New System.Drawing.Point(73, 204)
        Me.ButtonRight1.Name = "ButtonRight1"
        Me.ButtonRight1.Size = New System.Drawing.Size(30, 22)
        Me.ButtonRight1.TabIndex = 7
        Me.ButtonRight1.Text = ">"
        Me.ButtonRight1.UseVisualStyleBackColor = True
        Me.ButtonRight1.Visible = False
        '
        'ButtonApplyHForce
        '
        Me.ButtonApplyHForce.Location = New System.Drawing.Point(9, 67)
        Me.ButtonApplyHForce.Name = "ButtonApplyHForce"
        Me.ButtonApplyHForce.Size = New System.Drawing.Size(118, 23)
        Me.ButtonApplyHForce.TabIndex = 12
        Me.ButtonApplyHForce.Text = "Adjust HForce"
        Me.ToolTipGraphActions.SetToolTip(Me.ButtonApplyHForce, "Click to apply the scale and offset to the horizontal force.")
        Me.ButtonApplyHForce.UseVisualStyleBackColor = True
        '
        'GroupBoxScaleOffset
        '
        Me.GroupBoxScaleOffset.Controls.Add(Me.ButtonApplyDistance)
        Me.GroupBoxScaleOffset.Controls.Add(Me.ButtonApplyVForce)
        Me.GroupBoxScaleOffset.Controls.Add(Me.Label1)
        Me.GroupBoxScaleOffset.Controls.Add(Me.LabelScale)
        Me.GroupBoxScaleOffset.Controls.Add(Me.TextBoxOffset)
        Me.GroupBoxScaleOffset.Controls.Add(Me.TextBoxScaleFactor)
        Me.GroupBoxScaleOffset.Controls.Add(Me.ButtonApplyHForce)
        Me.GroupBoxScaleOffset.Location = New System.Drawing.Point(3, 89)
        Me.GroupBoxScaleOffset.Name = "GroupBoxScaleOffset"
        Me.GroupBoxScaleOffset.Size = New System.Drawing.Size(133, 154)
        Me.GroupBoxScaleOffset.TabIndex = 13
        Me.GroupBoxScaleOffset.TabStop = False
        Me.GroupBoxScaleOffset.Text = "Scale and Offset"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 13)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "offset"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelScale
        '
        Me.LabelScale.AutoSize = True
        Me.LabelScale.Location = New System.Drawing.Point(18, 19)
        Me.LabelScale.Name = "LabelScale"
        Me.LabelScale.Size = New System.Drawing.Size(32, 13)
        Me.LabelScale.TabIndex = 15
        Me.LabelScale.Text = "scale"
        Me.LabelScale.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TextBoxOffset
        '
        Me.TextBoxOffset.Location = New System.Drawing.Point(51, 42)
        Me.TextBoxOffset.Name = "TextBoxOffset"
        Me.TextBoxOffset.Size = New System.Drawing.Size(71, 20)
        Me.TextBoxOffset.TabIndex = 14
        Me.TextBoxOffset.Text = "0.0"
        Me.ToolTipGraphActions.SetToolTip(Me.TextBoxOffset, "Enter the offset")
        '
        'TextBoxScaleFactor
        '
        Me.TextBoxScaleFactor.Location = New System.Drawing.Point(51, 16)
        Me.TextBoxScaleFactor.Name = "TextBoxScaleFactor"
        Me.TextBoxScaleFactor.Size = New System.Drawing.Size(71, 20)
        Me.TextBoxScaleFactor.TabIndex = 13
        Me.TextBoxScaleFactor.Text = "1.0"
        Me.ToolTipGraphActions.SetToolTip(Me.TextBoxScaleFactor, "Enter the scaling factor")
        '
        'ButtonApplyVForce
        '
        Me.ButtonApplyVForce.Location = New System.Drawing.Point(9, 93)
        Me.ButtonApplyVForce.Name = "ButtonApplyVForce"
        Me.ButtonApplyVForce.Size = New System.Drawing.Size(118, 23)
        Me.ButtonApplyVForce.TabIndex = 17
        Me.ButtonApplyVForce.Text = "Adjust VForce"
        Me.ToolTipGraphActions.SetToolTip(Me.ButtonApplyVForce, "Click to apply the scale and offset to the vertical force.")
        Me.ButtonApplyVForce.UseVisualStyleBackColor = True
        '
        'ButtonApplyDistance
        '
        Me.ButtonApplyDistance.Location = New System.Drawing.Point(9, 119)
        Me.ButtonApplyDistance.Name = "ButtonApplyDistance"
        Me.ButtonApplyDistance.Size = New System.Drawing.Size(118, 23)
        Me.ButtonApplyDistance.TabIndex = 18
        Me.ButtonApplyDistance.Text = "Adjust Distance"
        Me.ToolTipGraphActions.SetToolTip(Me.ButtonApplyDistance, "Click to apply the scale and offset to the distance.")
        Me.ButtonApplyDistance.UseVisualStyleBackColor = True
        '
        'GraphActions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(140, 245)
        Me.Controls.Add(Me.GroupBoxScaleOffset)
        Me.Controls.Add(Me.ButtonRight1)
        Me.Controls.Add(Me.ButtonLeft1)
        Me.Controls.Add(Me.ButtonRight10)
        Me.Controls.Add(Me.ButtonLeft10)
        Me.Controls.Add(Me.ButtonCompare)
        Me.Controls.Add(Me.ButtonPrintGraph)
        Me.Controls.Add(Me.ButtonCopyGraph)
        Me.Controls.Add(Me.ButtonCopyGraphData)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GraphActions"
        Me.Text = "Graph Actions"
        Me.GroupBoxScaleOffset.ResumeLayout(False)
        Me.GroupBoxScaleOffset.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ButtonCopyGraphData As Button
    Friend WithEvents ButtonCopyGraph As Button
    Friend WithEvents ButtonPrintGraph As Button
    Friend WithEvents TimerGraphActions As Timer
    Friend WithEvents ButtonCompare As Button
    Friend WithEvents ButtonLeft10 As Button
    Friend WithEvents ButtonRight10 As Button
    Friend WithEvents ButtonLeft1 As Button
    Friend WithEvents ButtonRight1 As Button
    Friend WithEvents ToolTipGraphActions As ToolTip
    Friend WithEvents ButtonApplyHForce As Button
    Friend WithEvents GroupBoxScaleOffset As GroupBox
    Friend WithEvents ButtonApplyVForce As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents LabelScale As Label
    Friend WithEvents TextBoxOffset As TextBox
    Friend WithEvents TextBoxScaleFactor As TextBox
    Friend WithEvents ButtonApplyDistance As Button
End Class
