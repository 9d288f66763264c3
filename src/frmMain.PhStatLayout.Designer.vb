Imports ObdeVanDLL.ObdeVan
Imports System.IO
Imports System.IO.Ports
Imports System.Windows.Forms.DataVisualization.Charting
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.gbxpHStatInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxpHStatInfo.Location = New System.Drawing.Point(432, 20)
        Me.gbxpHStatInfo.Name = "gbxpHStatInfo"
        Me.gbxpHStatInfo.Size = New System.Drawing.Size(557, 160)
        Me.gbxpHStatInfo.TabIndex = 8
        Me.gbxpHStatInfo.TabStop = False
        Me.gbxpHStatInfo.Text = "Runtime Data"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(17, 136)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(132, 13)
        Me.Label56.TabIndex = 32
        Me.Label56.Text = "Soluiton Temperature:"
        '
        'btnShowpH
        '
        Me.btnShowpH.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnShowpH.Location = New System.Drawing.Point(308, 32)
        Me.btnShowpH.Name = "btnShowpH"
        Me.btnShowpH.Size = New System.Drawing.Size(144, 32)
        Me.btnShowpH.TabIndex = 31
        Me.btnShowpH.Text = "Show Solution pH"
        Me.btnShowpH.UseVisualStyleBackColor = False
        '
        'lblInfReagent
        '
        Me.lblInfReagent.AutoSize = True
        Me.lblInfReagent.ForeColor = System.Drawing.Color.Blue
        Me.lblInfReagent.Location = New System.Drawing.Point(388, 104)
        Me.lblInfReagent.Name = "lblInfReagent"
        Me.lblInfReagent.Size = New System.Drawing.Size(87, 13)
        Me.lblInfReagent.TabIndex = 29
        Me.lblInfReagent.Text = "Reagent (ml) :"
        Me.lblInfReagent.Visible = False
        '
        'txbInfRxVol
        '
        Me.txbInfRxVol.ForeColor = System.Drawing.Color.Blue
        Me.txbInfRxVol.Location = New System.Drawing.Point(480, 100)
        Me.txbInfRxVol.Name = "txbInfRxVol"
        Me.txbInfRxVol.Size = New System.Drawing.Size(60, 20)
        Me.txbInfRxVol.TabIndex = 30
        Me.txbInfRxVol.Text = "0.000"
        Me.txbInfRxVol.Visible = False
        '
        'txbInfTC1Temp
        '
        Me.txbInfTC1Temp.Location = New System.Drawing.Point(155, 132)
        Me.txbInfTC1Temp.Name = "txbInfTC1Temp"
        Me.txbInfTC1Temp.Size = New System.Drawing.Size(44, 20)
        Me.txbInfTC1Temp.TabIndex = 26
        Me.txbInfTC1Temp.Text = "25.0"
        Me.txbInfTC1Temp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label87
        '
        Me.Label87.AutoSize = True
        Me.Label87.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label87.Location = New System.Drawing.Point(324, 128)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(113, 24)
        Me.Label87.TabIndex = 16
        Me.Label87.Text = "Run Time :"
        Me.Label87.Visible = False
        '
        'lblInfRunTime
        '
        Me.lblInfRunTime.AutoSize = True
        Me.lblInfRunTime.BackColor = System.Drawing.Color.Black
        Me.lblInfRunTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfRunTime.ForeColor = System.Drawing.Color.Lime
        Me.lblInfRunTime.Location = New System.Drawing.Point(448, 126)
        Me.lblInfRunTime.Name = "lblInfRunTime"
        Me.lblInfRunTime.Size = New System.Drawing.Size(91, 26)
        Me.lblInfRunTime.TabIndex = 15
        Me.lblInfRunTime.Text = "0:00:00"
        '
        'lblInfTC1Temp
        '
        Me.lblInfTC1Temp.AutoSize = True
        Me.lblInfTC1Temp.ForeColor = System.Drawing.Color.Black
        Me.lblInfTC1Temp.Location = New System.Drawing.Point(207, 136)
        Me.lblInfTC1Temp.Name = "lblInfTC1Temp"
        Me.lblInfTC1Temp.Size = New System.Drawing.Size(22, 13)
        Me.lblInfTC1Temp.TabIndex = 11
        Me.lblInfTC1Temp.Text = "oC"
        '
        'Label90
        '
        Me.Label90.AutoSize = True
        Me.Label90.Location = New System.Drawing.Point(352, 104)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(19, 13)
        Me.Label90.TabIndex = 8
        Me.Label90.Text = "ml"
        '
        'Label91
        '
        Me.Label91.AutoSize = True
        Me.Label91.Location = New System.Drawing.Point(200, 104)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(83, 13)
        Me.Label91.TabIndex = 6
        Me.Label91.Text = "Base Added :"
        '
        'txbInfBaseAdded
        '
        Me.txbInfBaseAdded.Location = New System.Drawing.Point(288, 100)
        Me.txbInfBaseAdded.Name = "txbInfBaseAdded"
        Me.txbInfBaseAdded.Size = New System.Drawing.Size(60, 20)
        Me.txbInfBaseAdded.TabIndex = 7
        Me.txbInfBaseAdded.Text = "0.000"
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.Location = New System.Drawing.Point(164, 104)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(19, 13)
        Me.Label89.TabIndex = 5
        Me.Label89.Text = "ml"
        '
        'Label88
        '
        Me.Label88.AutoSize = True
        Me.Label88.Location = New System.Drawing.Point(16, 104)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(80, 13)
        Me.Label88.TabIndex = 3
        Me.Label88.Text = "Acid Added :"
        '
        'txbInfAcidAdded
        '
        Me.txbInfAcidAdded.Location = New System.Drawing.Point(100, 100)
        Me.txbInfAcidAdded.Name = "txbInfAcidAdded"
        Me.txbInfAcidAdded.Size = New System.Drawing.Size(60, 20)
        Me.txbInfAcidAdded.TabIndex = 4
        Me.txbInfAcidAdded.Text = "0.000"
        '
        'lblInfSolutionTemp
        '
        Me.lblInfSolutionTemp.AutoSize = True
        Me.lblInfSolutionTemp.Location = New System.Drawing.Point(12, 80)
        Me.lblInfSolutionTemp.Name = "lblInfSolutionTemp"
        Me.lblInfSolutionTemp.Size = New System.Drawing.Size(136, 13)
        Me.lblInfSolutionTemp.TabIndex = 2
        Me.lblInfSolutionTemp.Text = "Solution Temperature :"
        '
        'lblInfSolutionpH
        '
        Me.lblInfSolutionpH.AutoSize = True
        Me.lblInfSolutionpH.Font = New System.Drawing.Font("Microsoft Sans Serif", 30.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfSolutionpH.ForeColor = System.Drawing.Color.Red
        Me.lblInfSolutionpH.Location = New System.Drawing.Point(16, 24)
        Me.lblInfSolutionpH.Name = "lblInfSolutionpH"
        Me.lblInfSolutionpH.Size = New System.Drawing.Size(263, 46)
        Me.lblInfSolutionpH.TabIndex = 1
        Me.lblInfSolutionpH.Text = "Solution pH :"
        '
        'Chart1
        '
        ChartArea1.AxisX.Title = "Time (min)"
        ChartArea1.InnerPlotPosition.Auto = False
        ChartArea1.InnerPlotPosition.Height = 84.26004!
        ChartArea1.InnerPlotPosition.Width = 94.0!
        ChartArea1.InnerPlotPosition.X = 5.0!
        ChartArea1.InnerPlotPosition.Y = 2.79255!
        ChartArea1.Name = "ChartArea1"
        Me.Chart1.ChartAreas.Add(ChartArea1)
        Legend1.Name = "Legend1"
        Me.Chart1.Legends.Add(Legend1)
        Me.Chart1.Location = New System.Drawing.Point(435, 189)
        Me.Chart1.Name = "Chart1"
        Series1.BorderWidth = 2
        Series1.ChartArea = "ChartArea1"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series1.Color = System.Drawing.Color.Red
        Series1.Legend = "Legend1"
        Series1.Name = "pH"
        Series1.XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.[Double]
        Me.Chart1.Series.Add(Series1)
        Me.Chart1.Size = New System.Drawing.Size(851, 378)
        Me.Chart1.TabIndex = 7
        Me.Chart1.Text = "Chart1"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAnaFile, Me.mnuAnaInstrument, Me.TemperatureControllerToolStripMenuItem1})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1324, 24)
        Me.MenuStrip1.TabIndex = 5
        Me.MenuStrip1.Text = "MenuStrip1"
        Me.MenuStrip1.Visible = False
        '
        'mnuAnaFile
        '
        Me.mnuAnaFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuInfExit})
        Me.mnuAnaFile.Name = "mnuAnaFile"
        Me.mnuAnaFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuAnaFile.Text = "File"
        '
        'mnuInfExit
        '
        Me.mnuInfExit.Name = "mnuInfExit"
        Me.mnuInfExit.Size = New System.Drawing.Size(92, 22)
        Me.mnuInfExit.Text = "Exit"
        '
        'mnuAnaInstrument
        '
        Me.mnuAnaInstrument.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnupHCalibration})
        Me.mnuAnaInstrument.Name = "mnuAnaInstrument"
        Me.mnuAnaInstrument.Size = New System.Drawing.Size(78, 20)
        Me.mnuAnaInstrument.Text = "Experiment"
        '
        'mnupHCalibration
        '
        Me.mnupHCalibration.Name = "mnupHCalibration"
        Me.mnupHCalibration.Size = New System.Drawing.Size(174, 22)
        Me.mnupHCalibration.Text = "Calibrate pH Probe"
        '
        'TemperatureControllerToolStripMenuItem1
        '
        Me.TemperatureControllerToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAnalogFindTC, Me.mnuAnalogLogTemp})
        Me.TemperatureControllerToolStripMenuItem1.Name = "TemperatureControllerToolStripMenuItem1"
        Me.TemperatureControllerToolStripMenuItem1.Size = New System.Drawing.Size(143, 20)
        Me.TemperatureControllerToolStripMenuItem1.Text = "Temperature Controller"
        '
        'mnuAnalogFindTC
        '
        Me.mnuAnalogFindTC.Name = "mnuAnalogFindTC"
        Me.mnuAnalogFindTC.Size = New System.Drawing.Size(192, 22)
        Me.mnuAnalogFindTC.Text = "Find Controller"
        '
        'mnuAnalogLogTemp
        '
        Me.mnuAnalogLogTemp.Enabled = False
        Me.mnuAnalogLogTemp.Name = "mnuAnalogLogTemp"
        Me.mnuAnalogLogTemp.Size = New System.Drawing.Size(192, 22)
        Me.mnuAnalogLogTemp.Text = "Log Temperature Data"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(1316, 710)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.gbxPrime)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "J-GARLENOR Scientific GARLENOR-Pump Software   Version MP"
        Me.tabUserSuggested.ResumeLayout(False)
        Me.tabUserSuggested.PerformLayout()
        Me.gbxUSList.ResumeLayout(False)
        Me.gbxUSList.PerformLayout()
        CType(Me.dgvReciprocating, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip9.ResumeLayout(False)
        Me.MenuStrip9.PerformLayout()
        Me.tabManualControl.ResumeLayout(False)
        Me.tabManualControl.PerformLayout()
        Me.gbxManualPumpMotion.ResumeLayout(False)
        Me.gbxManualPumpMotion.PerformLayout()
        Me.gbxIO.ResumeLayout(False)
        Me.gbxIO120Vac.ResumeLayout(False)
        Me.gbxIO120Vac.PerformLayout()
        Me.gbxIOInputADC.ResumeLayout(False)
        Me.gbxIOInputADC.PerformLayout()
        Me.gbxIOInput1.ResumeLayout(False)
        Me.gbxIOInput1.PerformLayout()
        Me.gbxIOOutput1.ResumeLayout(False)
        Me.gbxIOOutput1.PerformLayout()
        Me.MenuStrip8.ResumeLayout(False)
        Me.MenuStrip8.PerformLayout()
        Me.tabProgramBuilder.ResumeLayout(False)
        Me.tabProgramBuilder.PerformLayout()
        Me.pnlWaitForReady.ResumeLayout(False)
        Me.pnlWaitForReady.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.gbxPBComments.ResumeLayout(False)
        CType(Me.dgvComment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxPBEndIf.ResumeLayout(False)
        Me.gbxPBEndIf.PerformLayout()
        Me.gbxPBOutput.ResumeLayout(False)
        Me.gbxPBOutput.PerformLayout()
        Me.gbxPBState.ResumeLayout(False)
        Me.gbxPBState.PerformLayout()
        Me.gbxPBNumber.ResumeLayout(False)
        Me.gbxPBNumber.PerformLayout()
        Me.gbxPBPumps.ResumeLayout(False)
        Me.gbxPBPumps.PerformLayout()
        Me.MenuStrip5.ResumeLayout(False)
        Me.MenuStrip5.PerformLayout()
        Me.tabParallelAddition.ResumeLayout(False)
        Me.tabParallelAddition.PerformLayout()
        CType(Me.dgvPA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.gbxPAPump1.ResumeLayout(False)
        Me.gbxPAPump1.PerformLayout()
        Me.MenuStrip6.ResumeLayout(False)
        Me.MenuStrip6.PerformLayout()
        Me.tabConcurrentAddition.ResumeLayout(False)
        Me.tabConcurrentAddition.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.dgvCAPump2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCAPump1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip4.ResumeLayout(False)
        Me.MenuStrip4.PerformLayout()
        Me.TabMultiReagent.ResumeLayout(False)
        Me.TabMultiReagent.PerformLayout()
        Me.gbxMR.ResumeLayout(False)
        Me.gbxMR.PerformLayout()
        CType(Me.dgvMR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip3.ResumeLayout(False)
        Me.MenuStrip3.PerformLayout()
        Me.TabTimedAddition.ResumeLayout(False)
        Me.TabTimedAddition.PerformLayout()
        Me.gbxTARate.ResumeLayout(False)
        Me.gbxTARate.PerformLayout()
        Me.gbxTATemp.ResumeLayout(False)
        Me.gbxTATemp.PerformLayout()
        Me.gbxTA_Input.ResumeLayout(False)
        Me.gbxTA_Input.PerformLayout()
        Me.gbxTA_FlushRate.ResumeLayout(False)
        Me.gbxTA_FlushRate.PerformLayout()
        Me.MenuStrip2.ResumeLayout(False)
        Me.MenuStrip2.PerformLayout()
        Me.gbxPrime.ResumeLayout(False)
        Me.gbxPrime.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tabAnalog.ResumeLayout(False)
        Me.tabAnalog.PerformLayout()
        Me.gbxpH.ResumeLayout(False)
        Me.gbxpH.PerformLayout()
        Me.gbxpHCalibration.ResumeLayout(False)
        Me.gbxpHCalibration.PerformLayout()
        Me.gbxpHStep.ResumeLayout(False)
        Me.gbxpHStep.PerformLayout()
        Me.pnlpHStat.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.gbxInfPump2.ResumeLayout(False)
        Me.gbxInfPump2.PerformLayout()
        Me.gbxInfPump1.ResumeLayout(False)
        Me.gbxInfPump1.PerformLayout()
        Me.gbxpHStatInfo.ResumeLayout(False)
        Me.gbxpHStatInfo.PerformLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub


End Class
