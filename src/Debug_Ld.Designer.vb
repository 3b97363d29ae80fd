<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Debug_Ld
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.DebugDataSelect = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BackgroundCalculation1 = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundKousei2 = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundLoggerHist3 = New System.ComponentModel.BackgroundWorker()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.BackgroundLoggerPoint4 = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundLoggerTrend5 = New System.ComponentModel.BackgroundWorker()
        Me.DebugPanel1 = New UM400_Data_Load.Controls.PanelManager()
        Me.LoggerPointPanel4 = New UM400_Data_Load.Controls.ManagedPanel()
        Me.DateCheck4 = New System.Windows.Forms.CheckBox()
        Me.FileSel4 = New System.Windows.Forms.Button()
        Me.FileName4 = New System.Windows.Forms.TextBox()
        Me.FileLabel4 = New System.Windows.Forms.Label()
        Me.PointSPLb = New System.Windows.Forms.Label()
        Me.PointSTLb = New System.Windows.Forms.Label()
        Me.PointStop = New System.Windows.Forms.NumericUpDown()
        Me.PointStart = New System.Windows.Forms.NumericUpDown()
        Me.PointProgressBar4 = New System.Windows.Forms.ProgressBar()
        Me.PointLoad = New System.Windows.Forms.Button()
        Me.LoggerTrendPanel5 = New UM400_Data_Load.Controls.ManagedPanel()
        Me.DateCheck5 = New System.Windows.Forms.CheckBox()
        Me.FileSel5 = New System.Windows.Forms.Button()
        Me.FileName5 = New System.Windows.Forms.TextBox()
        Me.FileLabel5 = New System.Windows.Forms.Label()
        Me.TrendLoad = New System.Windows.Forms.Button()
        Me.TrendSPLb = New System.Windows.Forms.Label()
        Me.TrendSTLb = New System.Windows.Forms.Label()
        Me.TrendStop = New System.Windows.Forms.NumericUpDown()
        Me.TrendStart = New System.Windows.Forms.NumericUpDown()
        Me.TrendProgressBar5 = New System.Windows.Forms.ProgressBar()
        Me.CalculationPanel1 = New UM400_Data_Load.Controls.ManagedPanel()
        Me.DateCheck1 = New System.Windows.Forms.CheckBox()
        Me.FileSel1 = New System.Windows.Forms.Button()
        Me.FileName1 = New System.Windows.Forms.TextBox()
        Me.FileLabel1 = New System.Windows.Forms.Label()
        Me.CalculationProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.CalculationDataLoad = New System.Windows.Forms.Button()
        Me.KouseiPanel2 = New UM400_Data_Load.Controls.ManagedPanel()
        Me.DateCheck2 = New System.Windows.Forms.CheckBox()
        Me.FileSel2 = New System.Windows.Forms.Button()
        Me.FileName2 = New System.Windows.Forms.TextBox()
        Me.FileLabel2 = New System.Windows.Forms.Label()
        Me.KouseiProgressBar2 = New System.Windows.Forms.ProgressBar()
        Me.KouseiLoad = New System.Windows.Forms.Button()
        Me.LoggerHistPanel3 = New UM400_Data_Load.Controls.ManagedPanel()
        Me.DateCheck3 = New System.Windows.Forms.CheckBox()
        Me.FileSel3 = New System.Windows.Forms.Button()
        Me.FileName3 = New System.Windows.Forms.TextBox()
        Me.FileLabel3 = New System.Windows.Forms.Label()
        Me.HistProgressBar3 = New System.Windows.Forms.ProgressBar()
        Me.HistLoad = New System.Windows.Forms.Button()
        Me.DebugPanel1.SuspendLayout()
        Me.LoggerPointPanel4.SuspendLayout()
        CType(Me.PointStop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PointStart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LoggerTrendPanel5.SuspendLayout()
        CType(Me.TrendStop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrendStart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CalculationPanel1.SuspendLayout()
        Me.KouseiPanel2.SuspendLayout()
        Me.LoggerHistPanel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'DebugDataSelect
        '
        Me.DebugDataSelect.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DebugDataSelect.FormattingEnabled = True
        Me.DebugDataSelect.Items.AddRange(New Object() {"01,全演算用係数読み出し", "02,全演算用係数書き込み", "03,全校正データ読み出し", "04,全校正データ書き込み", "05,全ロガー測定履歴データ読み出し", "06,全ロガー測定履歴データ書き込み", "07,全ロガーポイント測定データ読み出し", "08,全ロガーポイント測定データ書き込み", "09,全ロガートレント測定データ読み出し", "10,全ロガートレント測定データ書き込み"})
        Me.DebugDataSelect.Location = New System.Drawing.Point(112, 11)
        Me.DebugDataSelect.Name = "DebugDataSelect"
        Me.DebugDataSelect.Size = New System.Drawing.Size(270, 20)
        Me.DebugDataSelect.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(92, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "デバックデータ選択"
        '
        'BackgroundCalculation1
        '
        Me.BackgroundCalculation1.WorkerReportsProgress = True
        Me.BackgroundCalculation1.WorkerSupportsCancellation = True
        '
        'BackgroundKousei2
        '
        Me.BackgroundKousei2.WorkerReportsProgress = True
        Me.BackgroundKousei2.WorkerSupportsCancellation = True
        '
        'BackgroundLoggerHist3
        '
        Me.BackgroundLoggerHist3.WorkerReportsProgress = True
        Me.BackgroundLoggerHist3.WorkerSupportsCancellation = True
        '
        'SerialPort1
        '
        Me.SerialPort1.BaudRate = 19200
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.AutoUpgradeEnabled = False
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Multiselect = True
        Me.OpenFileDialog1.RestoreDirectory = True
        '
        'BackgroundLoggerPoint4
        '
        Me.BackgroundLoggerPoint4.WorkerReportsProgress = True
        Me.BackgroundLoggerPoint4.WorkerSupportsCancellation = True
        '
        'BackgroundLoggerTrend5
        '
        Me.BackgroundLoggerTrend5.WorkerReportsProgress = True
        Me.BackgroundLoggerTrend5.WorkerSupportsCancellation = True
        '
        'DebugPanel1
        '
        Me.DebugPanel1.Controls.Add(Me.LoggerPointPanel4)
        Me.DebugPanel1.Controls.Add(Me.LoggerTrendPanel5)
        Me.DebugPanel1.Controls.Add(Me.CalculationPanel1)
        Me.DebugPanel1.Controls.Add(Me.KouseiPanel2)
        Me.DebugPanel1.Controls.Add(Me.LoggerHistPanel3)
        Me.DebugPanel1.Location = New System.Drawing.Point(0, 35)
        Me.DebugPanel1.Name = "DebugPanel1"
        Me.DebugPanel1.SelectedIndex = 0
        Me.DebugPanel1.SelectedPanel = Me.LoggerPointPanel4
        Me.DebugPanel1.Size = New System.Drawing.Size(390, 250)
        Me.DebugPanel1.TabIndex = 16
        '
        'LoggerPointPanel4
        '
        Me.LoggerPointPanel4.Controls.Add(Me.DateCheck4)
        Me.LoggerPointPanel4.Controls.Add(Me.FileSel4)
        Me.LoggerPointPanel4.Controls.Add(Me.FileName4)
        Me.LoggerPointPanel4.Controls.Add(Me.FileLabel4)
        Me.LoggerPointPanel4.Controls.Add(Me.PointSPLb)
        Me.LoggerPointPanel4.Controls.Add(Me.PointSTLb)
        Me.LoggerPointPanel4.Controls.Add(Me.PointStop)
        Me.LoggerPointPanel4.Controls.Add(Me.PointStart)
        Me.LoggerPointPanel4.Controls.Add(Me.PointProgressBar4)
        Me.LoggerPointPanel4.Controls.Add(Me.PointLoad)
        Me.LoggerPointPanel4.Location = New System.Drawing.Point(0, 0)
        Me.LoggerPointPanel4.Name = "LoggerPointPanel4"
        Me.LoggerPointPanel4.Size = New System.Drawing.Size(390, 250)
        Me.LoggerPointPanel4.Text = "LoggerPointPanel4"
        '
        'DateCheck4
        '
        Me.DateCheck4.AutoSize = True
        Me.DateCheck4.Location = New System.Drawing.Point(246, 110)
        Me.DateCheck4.Name = "DateCheck4"
        Me.DateCheck4.Size = New System.Drawing.Size(136, 16)
        Me.DateCheck4.TabIndex = 31
        Me.DateCheck4.Text = "ファイル名に日付を追加"
        Me.DateCheck4.UseVisualStyleBackColor = True
        '
        'FileSel4
        '
        Me.FileSel4.Location = New System.Drawing.Point(15, 105)
        Me.FileSel4.Name = "FileSel4"
        Me.FileSel4.Size = New System.Drawing.Size(97, 25)
        Me.FileSel4.TabIndex = 30
        Me.FileSel4.Text = "ファイル選択"
        Me.FileSel4.UseVisualStyleBackColor = True
        '
        'FileName4
        '
        Me.FileName4.Location = New System.Drawing.Point(112, 71)
        Me.FileName4.Name = "FileName4"
        Me.FileName4.ReadOnly = True
        Me.FileName4.Size = New System.Drawing.Size(270, 19)
        Me.FileName4.TabIndex = 29
        '
        'FileLabel4
        '
        Me.FileLabel4.AutoSize = True
        Me.FileLabel4.Location = New System.Drawing.Point(15, 74)
        Me.FileLabel4.Name = "FileLabel4"
        Me.FileLabel4.Size = New System.Drawing.Size(95, 12)
        Me.FileLabel4.TabIndex = 28
        Me.FileLabel4.Text = "読み出しファイル名"
        '
        'PointSPLb
        '
        Me.PointSPLb.AutoSize = True
        Me.PointSPLb.Location = New System.Drawing.Point(15, 43)
        Me.PointSPLb.Name = "PointSPLb"
        Me.PointSPLb.Size = New System.Drawing.Size(89, 12)
        Me.PointSPLb.TabIndex = 27
        Me.PointSPLb.Text = "ポイント終了位置"
        '
        'PointSTLb
        '
        Me.PointSTLb.AutoSize = True
        Me.PointSTLb.Location = New System.Drawing.Point(15, 12)
        Me.PointSTLb.Name = "PointSTLb"
        Me.PointSTLb.Size = New System.Drawing.Size(89, 12)
        Me.PointSTLb.TabIndex = 26
        Me.PointSTLb.Text = "ポイント開始位置"
        '
        'PointStop
        '
        Me.PointStop.Location = New System.Drawing.Point(112, 40)
        Me.PointStop.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
        Me.PointStop.Name = "PointStop"
        Me.PointStop.Size = New System.Drawing.Size(96, 19)
        Me.PointStop.TabIndex = 25
        Me.PointStop.Value = New Decimal(New Integer() {3000, 0, 0, 0})
        '
        'PointStart
        '
        Me.PointStart.Location = New System.Drawing.Point(112, 9)
        Me.PointStart.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
        Me.PointStart.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.PointStart.Name = "PointStart"
        Me.PointStart.Size = New System.Drawing.Size(95, 19)
        Me.PointStart.TabIndex = 24
        Me.PointStart.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'PointProgressBar4
        '
        Me.PointProgressBar4.Location = New System.Drawing.Point(15, 203)
        Me.PointProgressBar4.Name = "PointProgressBar4"
        Me.PointProgressBar4.Size = New System.Drawing.Size(367, 33)
        Me.PointProgressBar4.Step = 1
        Me.PointProgressBar4.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.PointProgressBar4.TabIndex = 23
        Me.PointProgressBar4.Value = 20
        '
        'PointLoad
        '
        Me.PointLoad.Location = New System.Drawing.Point(15, 149)
        Me.PointLoad.Name = "PointLoad"
        Me.PointLoad.Size = New System.Drawing.Size(201, 28)
        Me.PointLoad.TabIndex = 22
        Me.PointLoad.Text = "ポイント測定データ読み出し"
        Me.PointLoad.UseVisualStyleBackColor = True
        '
        'LoggerTrendPanel5
        '
        Me.LoggerTrendPanel5.Controls.Add(Me.DateCheck5)
        Me.LoggerTrendPanel5.Controls.Add(Me.FileSel5)
        Me.LoggerTrendPanel5.Controls.Add(Me.FileName5)
        Me.LoggerTrendPanel5.Controls.Add(Me.FileLabel5)
        Me.LoggerTrendPanel5.Controls.Add(Me.TrendLoad)
        Me.LoggerTrendPanel5.Controls.Add(Me.TrendSPLb)
        Me.LoggerTrendPanel5.Controls.Add(Me.TrendSTLb)
        Me.LoggerTrendPanel5.Controls.Add(Me.TrendStop)
        Me.LoggerTrendPanel5.Controls.Add(Me.TrendStart)
        Me.LoggerTrendPanel5.Controls.Add(Me.TrendProgressBar5)
        Me.LoggerTrendPanel5.Location = New System.Drawing.Point(0, 0)
        Me.LoggerTrendPanel5.Name = "LoggerTrendPanel5"
        Me.LoggerTrendPanel5.Size = New System.Drawing.Size(0, 0)
        Me.LoggerTrendPanel5.Text = "LoggerTrendPanel5"
        '
        'DateCheck5
        '
        Me.DateCheck5.AutoSize = True
        Me.DateCheck5.Location = New System.Drawing.Point(246, 110)
        Me.DateCheck5.Name = "DateCheck5"
        Me.DateCheck5.Size = New System.Drawing.Size(136, 16)
        Me.DateCheck5.TabIndex = 26
        Me.DateCheck5.Text = "ファイル名に日付を追加"
        Me.DateCheck5.UseVisualStyleBackColor = True
        '
        'FileSel5
        '
        Me.FileSel5.Location = New System.Drawing.Point(15, 105)
        Me.FileSel5.Name = "FileSel5"
        Me.FileSel5.Size = New System.Drawing.Size(97, 25)
        Me.FileSel5.TabIndex = 24
        Me.FileSel5.Text = "ファイル選択"
        Me.FileSel5.UseVisualStyleBackColor = True
        '
        'FileName5
        '
        Me.FileName5.Location = New System.Drawing.Point(112, 71)
        Me.FileName5.Name = "FileName5"
        Me.FileName5.ReadOnly = True
        Me.FileName5.Size = New System.Drawing.Size(270, 19)
        Me.FileName5.TabIndex = 23
        '
        'FileLabel5
        '
        Me.FileLabel5.AutoSize = True
        Me.FileLabel5.Location = New System.Drawing.Point(15, 74)
        Me.FileLabel5.Name = "FileLabel5"
        Me.FileLabel5.Size = New System.Drawing.Size(95, 12)
        Me.FileLabel5.TabIndex = 22
        Me.FileLabel5.Text = "読み出しファイル名"
        '
        'TrendLoad
        '
        Me.TrendLoad.Location = New System.Drawing.Point(15, 149)
        Me.TrendLoad.Name = "TrendLoad"
        Me.TrendLoad.Size = New System.Drawing.Size(201, 28)
        Me.TrendLoad.TabIndex = 3
        Me.TrendLoad.Text = "トレント測定データデータ読み出し"
        Me.TrendLoad.UseVisualStyleBackColor = True
        '
        'TrendSPLb
        '
        Me.TrendSPLb.AutoSize = True
        Me.TrendSPLb.Location = New System.Drawing.Point(15, 43)
        Me.TrendSPLb.Name = "TrendSPLb"
        Me.TrendSPLb.Size = New System.Drawing.Size(87, 12)
        Me.TrendSPLb.TabIndex = 20
        Me.TrendSPLb.Text = "トレント終了位置"
        '
        'TrendSTLb
        '
        Me.TrendSTLb.AutoSize = True
        Me.TrendSTLb.Location = New System.Drawing.Point(15, 12)
        Me.TrendSTLb.Name = "TrendSTLb"
        Me.TrendSTLb.Size = New System.Drawing.Size(87, 12)
        Me.TrendSTLb.TabIndex = 19
        Me.TrendSTLb.Text = "トレント開始位置"
        '
        'TrendStop
        '
        Me.TrendStop.Location = New System.Drawing.Point(112, 40)
        Me.TrendStop.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.TrendStop.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.TrendStop.Name = "TrendStop"
        Me.TrendStop.Size = New System.Drawing.Size(96, 19)
        Me.TrendStop.TabIndex = 17
        Me.TrendStop.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'TrendStart
        '
        Me.TrendStart.Location = New System.Drawing.Point(112, 9)
        Me.TrendStart.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.TrendStart.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.TrendStart.Name = "TrendStart"
        Me.TrendStart.Size = New System.Drawing.Size(95, 19)
        Me.TrendStart.TabIndex = 16
        Me.TrendStart.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'TrendProgressBar5
        '
        Me.TrendProgressBar5.Location = New System.Drawing.Point(15, 203)
        Me.TrendProgressBar5.Name = "TrendProgressBar5"
        Me.TrendProgressBar5.Size = New System.Drawing.Size(367, 33)
        Me.TrendProgressBar5.Step = 1
        Me.TrendProgressBar5.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.TrendProgressBar5.TabIndex = 15
        Me.TrendProgressBar5.Value = 20
        '
        'CalculationPanel1
        '
        Me.CalculationPanel1.BackColor = System.Drawing.SystemColors.Control
        Me.CalculationPanel1.Controls.Add(Me.DateCheck1)
        Me.CalculationPanel1.Controls.Add(Me.FileSel1)
        Me.CalculationPanel1.Controls.Add(Me.FileName1)
        Me.CalculationPanel1.Controls.Add(Me.FileLabel1)
        Me.CalculationPanel1.Controls.Add(Me.CalculationProgressBar1)
        Me.CalculationPanel1.Controls.Add(Me.CalculationDataLoad)
        Me.CalculationPanel1.ForeColor = System.Drawing.SystemColors.Desktop
        Me.CalculationPanel1.Location = New System.Drawing.Point(0, 0)
        Me.CalculationPanel1.Name = "CalculationPanel1"
        Me.CalculationPanel1.Size = New System.Drawing.Size(0, 0)
        Me.CalculationPanel1.Text = "CalculationPanel1"
        '
        'DateCheck1
        '
        Me.DateCheck1.AutoSize = True
        Me.DateCheck1.Location = New System.Drawing.Point(246, 110)
        Me.DateCheck1.Name = "DateCheck1"
        Me.DateCheck1.Size = New System.Drawing.Size(136, 16)
        Me.DateCheck1.TabIndex = 30
        Me.DateCheck1.Text = "ファイル名に日付を追加"
        Me.DateCheck1.UseVisualStyleBackColor = True
        '
        'FileSel1
        '
        Me.FileSel1.Location = New System.Drawing.Point(15, 105)
        Me.FileSel1.Name = "FileSel1"
        Me.FileSel1.Size = New System.Drawing.Size(97, 23)
        Me.FileSel1.TabIndex = 29
        Me.FileSel1.Text = "ファイル選択"
        Me.FileSel1.UseVisualStyleBackColor = True
        '
        'FileName1
        '
        Me.FileName1.Location = New System.Drawing.Point(112, 71)
        Me.FileName1.Name = "FileName1"
        Me.FileName1.ReadOnly = True
        Me.FileName1.Size = New System.Drawing.Size(270, 19)
        Me.FileName1.TabIndex = 28
        '
        'FileLabel1
        '
        Me.FileLabel1.AutoSize = True
        Me.FileLabel1.Location = New System.Drawing.Point(15, 74)
        Me.FileLabel1.Name = "FileLabel1"
        Me.FileLabel1.Size = New System.Drawing.Size(95, 12)
        Me.FileLabel1.TabIndex = 27
        Me.FileLabel1.Text = "読み出しファイル名"
        '
        'CalculationProgressBar1
        '
        Me.CalculationProgressBar1.Location = New System.Drawing.Point(15, 203)
        Me.CalculationProgressBar1.Name = "CalculationProgressBar1"
        Me.CalculationProgressBar1.Size = New System.Drawing.Size(367, 33)
        Me.CalculationProgressBar1.Step = 1
        Me.CalculationProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.CalculationProgressBar1.TabIndex = 25
        Me.CalculationProgressBar1.Value = 40
        '
        'CalculationDataLoad
        '
        Me.CalculationDataLoad.Location = New System.Drawing.Point(15, 149)
        Me.CalculationDataLoad.Name = "CalculationDataLoad"
        Me.CalculationDataLoad.Size = New System.Drawing.Size(161, 28)
        Me.CalculationDataLoad.TabIndex = 16
        Me.CalculationDataLoad.Text = "全演算用係数読み出し"
        Me.CalculationDataLoad.UseVisualStyleBackColor = True
        '
        'KouseiPanel2
        '
        Me.KouseiPanel2.Controls.Add(Me.DateCheck2)
        Me.KouseiPanel2.Controls.Add(Me.FileSel2)
        Me.KouseiPanel2.Controls.Add(Me.FileName2)
        Me.KouseiPanel2.Controls.Add(Me.FileLabel2)
        Me.KouseiPanel2.Controls.Add(Me.KouseiProgressBar2)
        Me.KouseiPanel2.Controls.Add(Me.KouseiLoad)
        Me.KouseiPanel2.Location = New System.Drawing.Point(0, 0)
        Me.KouseiPanel2.Name = "KouseiPanel2"
        Me.KouseiPanel2.Size = New System.Drawing.Size(0, 0)
        Me.KouseiPanel2.Text = "KouseiPanel2"
        '
        'DateCheck2
        '
        Me.DateCheck2.AutoSize = True
        Me.DateCheck2.Location = New System.Drawing.Point(246, 110)
        Me.DateCheck2.Name = "DateCheck2"
        Me.DateCheck2.Size = New System.Drawing.Size(136, 16)
        Me.DateCheck2.TabIndex = 34
        Me.DateCheck2.Text = "ファイル名に日付を追加"
        Me.DateCheck2.UseVisualStyleBackColor = True
        '
        'FileSel2
        '
        Me.FileSel2.Location = New System.Drawing.Point(15, 105)
        Me.FileSel2.Name = "FileSel2"
        Me.FileSel2.Size = New System.Drawing.Size(97, 25)
        Me.FileSel2.TabIndex = 33
        Me.FileSel2.Text = "ファイル選択"
        Me.FileSel2.UseVisualStyleBackColor = True
        '
        'FileName2
        '
        Me.FileName2.Location = New System.Drawing.Point(112, 71)
        Me.FileName2.Name = "FileName2"
        Me.FileName2.ReadOnly = True
        Me.FileName2.Size = New System.Drawing.Size(270, 19)
        Me.FileName2.TabIndex = 32
        '
        'FileLabel2
        '
        Me.FileLabel2.AutoSize = True
        Me.FileLabel2.Location = New System.Drawing.Point(15, 74)
        Me.FileLabel2.Name = "FileLabel2"
        Me.FileLabel2.Size = New System.Drawing.Size(95, 12)
        Me.FileLabel2.TabIndex = 31
        Me.FileLabel2.Text = "読み出しファイル名"
        '
        'KouseiProgressBar2
        '
        Me.KouseiProgressBar2.Location = New System.Drawing.Point(15, 203)
        Me.KouseiProgressBar2.Name = "KouseiProgressBar2"
        Me.KouseiProgressBar2.Size = New System.Drawing.Size(367, 33)
        Me.KouseiProgressBar2.Step = 1
        Me.KouseiProgressBar2.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.KouseiProgressBar2.TabIndex = 30
        Me.KouseiProgressBar2.Value = 20
        '
        'KouseiLoad
        '
        Me.KouseiLoad.Location = New System.Drawing.Point(15, 149)
        Me.KouseiLoad.Name = "KouseiLoad"
        Me.KouseiLoad.Size = New System.Drawing.Size(201, 28)
        Me.KouseiLoad.TabIndex = 29
        Me.KouseiLoad.Text = "校正データ読み出し"
        Me.KouseiLoad.UseVisualStyleBackColor = True
        '
        'LoggerHistPanel3
        '
        Me.LoggerHistPanel3.Controls.Add(Me.DateCheck3)
        Me.LoggerHistPanel3.Controls.Add(Me.FileSel3)
        Me.LoggerHistPanel3.Controls.Add(Me.FileName3)
        Me.LoggerHistPanel3.Controls.Add(Me.FileLabel3)
        Me.LoggerHistPanel3.Controls.Add(Me.HistProgressBar3)
        Me.LoggerHistPanel3.Controls.Add(Me.HistLoad)
        Me.LoggerHistPanel3.Location = New System.Drawing.Point(0, 0)
        Me.LoggerHistPanel3.Name = "LoggerHistPanel3"
        Me.LoggerHistPanel3.Size = New System.Drawing.Size(0, 0)
        Me.LoggerHistPanel3.Text = "LoggerHistPanel3"
        '
        'DateCheck3
        '
        Me.DateCheck3.AutoSize = True
        Me.DateCheck3.Location = New System.Drawing.Point(246, 110)
        Me.DateCheck3.Name = "DateCheck3"
        Me.DateCheck3.Size = New System.Drawing.Size(136, 16)
        Me.DateCheck3.TabIndex = 28
        Me.DateCheck3.Text = "ファイル名に日付を追加"
        Me.DateCheck3.UseVisualStyleBackColor = True
        '
        'FileSel3
        '
        Me.FileSel3.Location = New System.Drawing.Point(15, 105)
        Me.FileSel3.Name = "FileSel3"
        Me.FileSel3.Size = New System.Drawing.Size(97, 25)
        Me.FileSel3.TabIndex = 27
        Me.FileSel3.Text = "ファイル選択"
        Me.FileSel3.UseVisualStyleBackColor = True
        '
        'FileName3
        '
        Me.FileName3.Location = New System.Drawing.Point(112, 71)
        Me.FileName3.Name = "FileName3"
        Me.FileName3.ReadOnly = True
        Me.FileName3.Size = New System.Drawing.Size(270, 19)
        Me.FileName3.TabIndex = 26
        '
        'FileLabel3
        '
        Me.FileLabel3.AutoSize = True
        Me.FileLabel3.Location = New System.Drawing.Point(15, 74)
        Me.FileLabel3.Name = "FileLabel3"
        Me.FileLabel3.Size = New System.Drawing.Size(95, 12)
        Me.FileLabel3.TabIndex = 25
        Me.FileLabel3.Text = "読み出しファイル名"
        '
        'HistProgressBar3
        '
        Me.HistProgressBar3.Location = New System.Drawing.Point(15, 203)
        Me.HistProgressBar3.Name = "HistProgressBar3"
        Me.HistProgressBar3.Size = New System.Drawing.Size(367, 33)
        Me.HistProgressBar3.Step = 1
        Me.HistProgressBar3.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.HistProgressBar3.TabIndex = 23
        Me.HistProgressBar3.Value = 20
        '
        'HistLoad
        '
        Me.HistLoad.Location = New System.Drawing.Point(15, 149)
        Me.HistLoad.Name = "HistLoad"
        Me.HistLoad.Size = New System.Drawing.Size(201, 28)
        Me.HistLoad.TabIndex = 22
        Me.HistLoad.Text = "測定履歴データ読み出し"
        Me.HistLoad.UseVisualStyleBackColor = True
        '
        'Debug_Ld
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(394, 292)
        Me.Controls.Add(Me.DebugPanel1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DebugDataSelect)
        Me.Name = "Debug_Ld"
        Me.Text = "UM400 Data Debug  Ver 1.00 2017/10/12"
        Me.DebugPanel1.ResumeLayout(False)
        Me.LoggerPointPanel4.ResumeLayout(False)
        Me.LoggerPointPanel4.PerformLayout()
        CType(Me.PointStop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PointStart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LoggerTrendPanel5.ResumeLayout(False)
        Me.LoggerTrendPanel5.PerformLayout()
        CType(Me.TrendStop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrendStart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CalculationPanel1.ResumeLayout(False)
        Me.CalculationPanel1.PerformLayout()
        Me.KouseiPanel2.ResumeLayout(False)
        Me.KouseiPanel2.PerformLayout()
        Me.LoggerHistPanel3.ResumeLayout(False)
        Me.LoggerHistPanel3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents DebugDataSelect As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents DebugPanel1 As UM400_Data_Load.Controls.PanelManager
    Friend WithEvents CalculationPanel1 As UM400_Data_Load.Controls.ManagedPanel
    Friend WithEvents CalculationProgressBar1 As ProgressBar
    Friend WithEvents CalculationDataLoad As Button
    Friend WithEvents KouseiPanel2 As UM400_Data_Load.Controls.ManagedPanel
    Friend WithEvents BackgroundCalculation1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents BackgroundKousei2 As System.ComponentModel.BackgroundWorker
    Friend WithEvents BackgroundLoggerHist3 As System.ComponentModel.BackgroundWorker
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents LoggerHistPanel3 As UM400_Data_Load.Controls.ManagedPanel
    Friend WithEvents LoggerPointPanel4 As UM400_Data_Load.Controls.ManagedPanel
    Friend WithEvents LoggerTrendPanel5 As UM400_Data_Load.Controls.ManagedPanel
    Friend WithEvents TrendSPLb As Label
    Friend WithEvents TrendSTLb As Label
    Friend WithEvents TrendStop As NumericUpDown
    Friend WithEvents TrendStart As NumericUpDown
    Friend WithEvents TrendProgressBar5 As ProgressBar
    Friend WithEvents TrendLoad As Button
    Friend WithEvents PointSPLb As Label
    Friend WithEvents PointSTLb As Label
    Friend WithEvents PointStop As NumericUpDown
    Friend WithEvents PointStart As NumericUpDown
    Friend WithEvents PointProgressBar4 As ProgressBar
    Friend WithEvents PointLoad As Button
    Friend WithEvents HistProgressBar3 As ProgressBar
    Friend WithEvents HistLoad As Button
    Friend WithEvents KouseiProgressBar2 As ProgressBar
    Friend WithEvents KouseiLoad As Button
    Friend WithEvents BackgroundLoggerPoint4 As System.ComponentModel.BackgroundWorker
    Friend WithEvents BackgroundLoggerTrend5 As System.ComponentModel.BackgroundWorker
    Private WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents FileName5 As TextBox
    Friend WithEvents FileLabel5 As Label
    Friend WithEvents FileSel5 As Button
    Friend WithEvents FileSel1 As Button
    Friend WithEvents FileName1 As TextBox
    Friend WithEvents FileLabel1 As Label
    Friend WithEvents FileSel3 As Button
    Friend WithEvents FileName3 As TextBox
    Friend WithEvents FileLabel3 As Label
    Friend WithEvents FileSel4 As Button
    Friend WithEvents FileName4 As TextBox
    Friend WithEvents FileLabel4 As Label
    Friend WithEvents FileSel2 As Button
    Friend WithEvents FileName2 As TextBox
    Friend WithEvents FileLabel2 As Label
    Friend WithEvents DateCheck5 As CheckBox
    Friend WithEvents DateCheck1 As CheckBox
    Friend WithEvents DateCheck2 As CheckBox
    Friend WithEvents DateCheck3 As CheckBox
    Friend WithEvents DateCheck4 As CheckBox
End Class
