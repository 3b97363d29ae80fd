' Moves five kinds of records between a device on SerialPort1 and CSV files: calculation
' coefficients (DRC/DWC), Kousei data (DRK/DWK), logger history (DRH/DWH), point data (DRP/DWP)
' and trend data (DRT/DWT). SelDebugPro turns the entry chosen in DebugDataSelect into SelProNo,
' the panel shown, the default file and the file direction. A panel's Load button then starts that
' panel's BackgroundWorker, whose DoWork picks the read or write routine from SelProNo. Each of
' the ten transfer routines calls UsbOpen before its first send and UsbClose after its loop.
' Frames go out through TrfPro and come back through UsbRecv, which keeps its receive state in
' RecvUsb. Progress and messages reach the UI through ReportProgress, and RunWorkerCompleted
' re-enables the controls.
Imports System.ComponentModel
Imports System.Threading
Imports System.Text
Imports System.IO
Imports UM400_Data_Load.AllTypeDef
Public Class Debug_Ld

    ''' <summary>
    ''' Log switch passed to DebugLogWriteProCont. That method writes only when the switch is 1, so
    ''' while this is 1 the open, close and port-state lines of UsbOpen, UsbClose and UsbPortChk are
    ''' logged.
    ''' </summary>
    Private Const LdDebugLogSw As Integer = 1
    Private Const DebugLogSw As Integer = 1
    Private Const UsbLogSw As Integer = 1

    ''' <summary>
    ''' TimeCk has several roles at once. It is the pause in milliseconds after UsbOpen and on each
    ''' UsbRecv polling pass. It is the final progress value 100 passed to the BarDsp helpers, and
    ''' the tag UsbTrf passes to UsbPortChk. Changing it changes all of these together, including
    ''' how long a UsbRecv timeout lasts.
    ''' </summary>
    Private Const TimeCk As Integer = 100  'リリースモード

    ''' <summary>
    ''' Log tags only. The operations add 10 or 20 to an operation label, so KouseiReadLabel + 10
    ''' gives 12.
    ''' </summary>
    Private Const UsbOpenLabel As Integer = 10
    Private Const UsbCloseLabel As Integer = 20
    ''' <summary>
    ''' The read labels 0, 2, 4, 6 and 8 are also stored in SelProNo, where each DoWork handler
    ''' compares against its own read label and runs the write routine for any other value.
    ''' </summary>
    Private Const CalculationReadLabel As Integer = 0
    Private Const CalculationWriteLabel As Integer = 1
    Private Const KouseiReadLabel As Integer = 2
    Private Const KouseiWriteLabel As Integer = 3
    Private Const LoggerHistReadLabel As Integer = 4
    Private Const LoggerHistWriteLabel As Integer = 5
    Private Const LoggerPointReadLabel As Integer = 6
    Private Const LoggerPointWriteLabel As Integer = 7
    Private Const LoggerTrendReadLabel As Integer = 8
    Private Const LoggerTrendWriteLabel As Integer = 9

    ''' <summary>
    ''' Regular point records are numbered up to this count. LoggerPointDataRead fetches the chosen
    ''' range of them and then the reserve records 3001 to 3008 that follow.
    ''' </summary>
    Private Const PointDataMax As Integer = 3000
    Private Const PointReserveDataMax As Integer = 8
    ''' <summary>
    ''' Same layout for trend records: the chosen range out of 5000, then the reserve records 5001
    ''' to 5008.
    ''' </summary>
    Private Const TrendDataMax As Integer = 5000
    Private Const TrendReserveDataMax As Integer = 8

    ''' <summary>
    ''' Row indexes into LineDecToHex's PatternNoAry, one per record kind, used in order by the DWC,
    ''' DWK, DWH, DWP and DWT write routines.
    ''' </summary>
    Private Const DRC_Pattern As Integer = 0
    Private Const DRK_Pattern As Integer = 1
    Private Const DRH_Pattern As Integer = 2
    Private Const DRP_Pattern As Integer = 3
    Private Const DRT_Pattern As Integer = 4

    Private CommName As String
    Private ConstRecvTimeOutSet As Integer = TimeCk
    Private m_hPort As Long

    ''' <summary>
    ''' Receive state kept between UsbRecv calls, so that a frame split over several port reads is
    ''' still completed. RecvDataPool collects raw bytes, RecvDataBuff assembles the current frame
    ''' from its STX byte, and RecvDataStx records that an STX has been seen. UsbOpen allocates both
    ''' arrays with 257 bytes and clears the counts and flags. UsbRecv indexes the arrays directly,
    ''' so UsbOpen has to run before it.
    ''' </summary>
    Public Structure TypeRecvStruct
        Dim RecvDataBuff() As Byte
        Dim RecvDataPool() As Byte
        Dim RecvDataBuffNum As Integer
        Dim RecvDataPoolNum As Integer
        Dim RecvDataStx As Boolean
        Dim RecvDataEtx As Boolean
        Dim RecvDataNak As Boolean
    End Structure
    Private RecvUsb As TypeRecvStruct

    ' ファイルを読み込む場合True、書き込み場合False
    Private Const FileRead As Boolean = True
    Private Const FileWrite As Boolean = False
    ''' <summary>
    ''' Per-panel file state, numbered 1 to 5 for the calculation, Kousei, history, point and trend
    ''' panels. FileDirDefN is the folder and FileNameDefN the chosen name without a date.
    ''' FileNameSelN is the name actually used, with the date suffix when chosen. ProcessFileNameN
    ''' is the full path that the worker builds from folder and name.
    ''' </summary>
    Private FileDirDef1, FileDirDef2, FileDirDef3, FileDirDef4, FileDirDef5 As String
    Private FileNameDef1, FileNameDef2, FileNameDef3, FileNameDef4, FileNameDef5 As String
    Private FileNameSel1, FileNameSel2, FileNameSel3, FileNameSel4, FileNameSel5 As String
    Private ProcessFileName1, ProcessFileName2, ProcessFileName3, ProcessFileName4, ProcessFileName5 As String
    ''' <summary>
    ''' Eight-digit date text set by SelDebugPro: four-digit year, then two-digit month and day,
    ''' with no separators. It is inserted before the extension when a DateCheck box is ticked.
    ''' </summary>
    Private FileDate As String
    ''' <summary>
    ''' Direction of the file, not of the device. Operations that read from the device produce a
    ''' file and set FileWrite. Operations that write to the device consume a file and set FileRead.
    ''' DirFileName and the date suffix logic both depend on it.
    ''' </summary>
    Private ReadWriteFg As Boolean
    ''' <summary>
    ''' Operation label chosen by SelDebugPro and read by the DoWork handlers on the worker thread.
    ''' The Load buttons disable DebugDataSelect, whose entry decides this value, while a worker
    ''' runs.
    ''' </summary>
    Private SelProNo As Integer

    ''' <summary>
    ''' Both the operation list and DebugPanel1 recompute the whole panel setup from the list's
    ''' current entry. Switching DebugPanel1 by hand therefore returns to the panel of the selected
    ''' operation.
    ''' </summary>
    Private Sub DebugDataSelect_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DebugDataSelect.SelectedIndexChanged, DebugPanel1.SelectedIndexChanged
        SelDebugPro()
    End Sub

    ''' <summary>
    ''' Prepares the panel for the operation selected in DebugDataSelect, keyed on the first three
    ''' characters of the entry, such as "14,". Each case resets that panel's progress bar and
    ''' restores the default folder under AllTypeDef.FullPath\TestData and the default file name,
    ''' dropping any earlier choice or date suffix. It shows the DateCheck box only for operations
    ''' that produce a file, and stores the file direction and SelProNo.
    ''' </summary>
    Private Sub SelDebugPro()
        Dim WkTime As DateTime = DateTime.Now
        FileDate = WkTime.ToString("yyyy") & WkTime.ToString("MM") & WkTime.ToString("dd")

        Dim SelDebugData As String = DebugDataSelect.SelectedItem
        ' SelectedItem is Nothing when no entry is selected, and VB compares Nothing equal to "",
        ' so the first code of the list built for DebugDispKey is used. With any other
        ' DebugDispKey the string stays empty and Substring(0, 3) throws.
        If SelDebugData = "" Then
            If Main_Load.DebugDispKey = 1 Then
                SelDebugData = "01,"
            ElseIf Main_Load.DebugDispKey = 2 Then
                SelDebugData = "10,"
            End If
        End If

        ' Only the three-character code decides the case; the text after the comma is for display.
        ' A code that matches no case changes nothing.
        Select Case SelDebugData.Substring(0, 3)
            Case "14,"
                '+++++++++++++++++++++++++++++++++++++++++++++++
                CalculationDataLoad.Text = "全演算用係数読み出し"
                FileLabel1.Text = "読み出しファイル名"
                CalculationProgressBar1.Value = 0
                DebugPanel1.SelectedPanel = CalculationPanel1
                FileDirDef1 = AllTypeDef.FullPath & "\TestData\Calc"
                FileNameDef1 = "CalculatData.CSV"
                FileName1.Text = FileNameDef1
                FileNameSel1 = FileNameDef1
                DateCheck1.Visible = True
                ' Reading from the device produces a file, so the direction is FileWrite and the
                ' date suffix option is offered.
                ReadWriteFg = FileWrite
                SelProNo = CalculationReadLabel
            Case "15,"
                '+++++++++++++++++++++++++++++++++++++++++++++++
                CalculationDataLoad.Text = "全演算用係数書き込み"
                FileLabel1.Text = "書き込みファイル名"
                CalculationProgressBar1.Value = 0
                DebugPanel1.SelectedPanel = CalculationPanel1
                FileDirDef1 = AllTypeDef.FullPath & "\TestData\Calc"
                FileNameDef1 = "CalculatData.CSV"
                FileName1.Text = FileNameDef1
                FileNameSel1 = FileNameDef1
                DateCheck1.Visible = False
                ' Writing to the device consumes an existing file, so the direction is FileRead.
                ' The file dialog will then require an existing file, and the date box is hidden.
                ReadWriteFg = FileRead
                SelProNo = CalculationWriteLabel
            Case "16,"
                '+++++++++++++++++++++++++++++++++++++++++++++++
                KouseiLoad.Text = "全校正データ読み出し"
                FileLabel2.Text = "読み出しファイル名"
                KouseiProgressBar2.Value = 0
                DebugPanel1.SelectedPanel = KouseiPanel2
                FileDirDef2 = AllTypeDef.FullPath & "\TestData\Kousei"
                FileNameDef2 = "KouseiData.CSV"
                FileName2.Text = FileNameDef2
                FileNameSel2 = FileNameDef2
                DateCheck2.Visible = True
                ReadWriteFg = FileWrite
                SelProNo = KouseiReadLabel
            Case "17,"
                '+++++++++++++++++++++++++++++++++++++++++++++++
                KouseiLoad.Text = "全校正データ書き込み"
                FileLabel2.Text = "書き込みファイル名"
                KouseiProgressBar2.Value = 0
                DebugPanel1.SelectedPanel = KouseiPanel2
                FileDirDef2 = AllTypeDef.FullPath & "\TestData\Kousei"
                FileNameDef2 = "KouseiData.CSV"
                FileName2.Text = FileNameDef2
                FileNameSel2 = FileNameDef2
                DateCheck2.Visible = False
                ReadWriteFg = FileRead
                SelProNo = KouseiWriteLabel
            Case "18,"
                '+++++++++++++++++++++++++++++++++++++++++++++++
                HistLoad.Text = "全ロガー測定履歴データ読み出し"
                FileLabel3.Text = "読み出しファイル名"
                HistProgressBar3.Value = 0
                DebugPanel1.SelectedPanel = LoggerHistPanel3
                FileDirDef3 = AllTypeDef.FullPath & "\TestData\MeasHist"
                FileNameDef3 = "historyData.CSV"
                FileName3.Text = FileNameDef3
                FileNameSel3 = FileNameDef3
                DateCheck3.Visible = True
                ReadWriteFg = FileWrite
                SelProNo = LoggerHistReadLabel
            Case "19,"
                '+++++++++++++++++++++++++++++++++++++++++++++++
                HistLoad.Text = "全ロガー測定履歴データ書き込み"
                FileLabel3.Text = "書き込みファイル名"
                HistProgressBar3.Value = 0
                DebugPanel1.SelectedPanel = LoggerHistPanel3
                FileDirDef3 = AllTypeDef.FullPath & "\TestData\MeasHist"
                FileNameDef3 = "historyData.CSV"
                FileName3.Text = FileNameDef3
                FileNameSel3 = FileNameDef3
                DateCheck3.Visible = False
                ReadWriteFg = FileRead
                SelProNo = LoggerHistWriteLabel
            ' Both codes run the point read: "01," is listed when DebugDispKey is 1 and "10," when
            ' it is 2. Only the read enables PointStart and PointStop, which set the range of
            ' records LoggerPointDataRead fetches.
            Case "01,", "10,"
                '+++++++++++++++++++++++++++++++++++++++++++++++
                PointLoad.Text = "ポイント測定データ読み出し"
                FileLabel4.Text = "読み出しファイル名"
                PointProgressBar4.Value = 0
                DebugPanel1.SelectedPanel = LoggerPointPanel4
                FileDirDef4 = AllTypeDef.FullPath & "\TestData\Point"
                FileNameDef4 = "PointData.CSV"
                FileName4.Text = FileNameDef4
                FileNameSel4 = FileNameDef4
                DateCheck4.Visible = True
                PointStart.Enabled = True
                PointStop.Enabled = True
                ReadWriteFg = FileWrite
                SelProNo = LoggerPointReadLabel
            Case "11,"
                '+++++++++++++++++++++++++++++++++++++++++++++++
                PointLoad.Text = "ポイント測定データ書き込み"
                FileLabel4.Text = "書き込みファイル名"
                PointProgressBar4.Value = 0
                DebugPanel1.SelectedPanel = LoggerPointPanel4
                FileDirDef4 = AllTypeDef.FullPath & "\TestData\Point"
                FileNameDef4 = "PointData.CSV"
                FileName4.Text = FileNameDef4
                FileNameSel4 = FileNameDef4
                DateCheck4.Visible = False
                ' The range controls are off for a write, because LoggerPointDataWrite sends every
                ' data line of the file whatever range they show.
                PointStart.Enabled = False
                PointStop.Enabled = False
                ReadWriteFg = FileRead
                SelProNo = LoggerPointWriteLabel
            ' Trend counterpart of the point read: "02," for DebugDispKey 1 and "12," for 2.
            ' TrendStart and TrendStop are enabled to choose the fetched range.
            Case "02,", "12,"
                '+++++++++++++++++++++++++++++++++++++++++++++++
                TrendLoad.Text = "トレンド測定データ読み出し"
                FileLabel5.Text = "読み出しファイル名"
                TrendProgressBar5.Value = 0
                DebugPanel1.SelectedPanel = LoggerTrendPanel5
                FileDirDef5 = AllTypeDef.FullPath & "\TestData\Trend"
                FileNameDef5 = "TrendData.CSV"
                FileName5.Text = FileNameDef5
                FileNameSel5 = FileNameDef5
                DateCheck5.Visible = True
                TrendStart.Enabled = True
                TrendStop.Enabled = True
                ReadWriteFg = FileWrite
                SelProNo = LoggerTrendReadLabel
            Case "13,"
                '+++++++++++++++++++++++++++++++++++++++++++++++
                TrendLoad.Text = "トレンド測定データ書き込み"
                FileLabel5.Text = "書き込みファイル名"
                TrendProgressBar5.Value = 0
                DebugPanel1.SelectedPanel = LoggerTrendPanel5
                FileDirDef5 = AllTypeDef.FullPath & "\TestData\Trend"
                FileNameDef5 = "TrendData.CSV"
                FileName5.Text = FileNameDef5
                FileNameSel5 = FileNameDef5
                DateCheck5.Visible = False
                TrendStart.Enabled = False
                TrendStop.Enabled = False
                ReadWriteFg = FileRead
                SelProNo = LoggerTrendWriteLabel
        End Select
    End Sub

    ''' <summary>
    ''' Sets the serial port name from Main_Load before any transfer. It sets AllTypeDef.FullPath to
    ''' the startup folder before the closing SelDebugPro call, so the default TestData folders are
    ''' built from it.
    ''' </summary>
    Private Sub Debug_Ld_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SerialPort1.PortName = Main_Load.CommName
        DebugPanel1.SelectedIndex = 0
        AllTypeDef.FullPath = Application.StartupPath

        ' The handler is detached while the list is cleared and refilled, so Items.Clear and the
        ' SelectedIndex change do not run SelDebugPro against a half-built list. It is reattached
        ' afterwards and SelDebugPro is called once explicitly.
        RemoveHandler DebugDataSelect.SelectedIndexChanged, AddressOf DebugDataSelect_SelectedIndexChanged
        DebugDataSelect.Items.Clear()
        ' DebugDispKey 1 offers only the point and trend reads, and 2 offers all ten operations.
        ' Any other value leaves the list empty, and Items(0) below then throws.
        Select Case Main_Load.DebugDispKey
            Case 1
                DebugDataSelect.Items.Add("01,全ロガーポイント測定データ読み出し")
                DebugDataSelect.Items.Add("02,全ロガートレント測定データ読み出し")
            Case 2
                DebugDataSelect.Items.Add("10,全ロガーポイント測定データ読み出し")
                DebugDataSelect.Items.Add("11,全ロガーポイント測定データ書き込み")
                DebugDataSelect.Items.Add("12,全ロガートレント測定データ読み出し")
                DebugDataSelect.Items.Add("13,全ロガートレント測定データ書き込み")
                DebugDataSelect.Items.Add("14,全演算用係数読み出し")
                DebugDataSelect.Items.Add("15,全演算用係数書き込み")
                DebugDataSelect.Items.Add("16,全校正データ読み出し")
                DebugDataSelect.Items.Add("17,全校正データ書き込み")
                DebugDataSelect.Items.Add("18,全ロガー測定履歴データ読み出し")
                DebugDataSelect.Items.Add("19,全ロガー測定履歴データ書き込み")
        End Select
        DebugDataSelect.SelectedIndex = 0
        DebugDataSelect.Text = DebugDataSelect.GetItemText(DebugDataSelect.Items(0))
        AddHandler DebugDataSelect.SelectedIndexChanged, AddressOf DebugDataSelect_SelectedIndexChanged
        ' This call builds every path from the FullPath set above. It replaces anything that a
        ' SelDebugPro run, fired by setting DebugPanel1's index earlier, built from a previous
        ' FullPath.
        SelDebugPro()
    End Sub

    ''' <summary>
    ''' Disables the button, the operation list and the file button before starting the worker.
    ''' RunWorkerAsync throws InvalidOperationException while the worker is busy, and the worker
    ''' reads SelProNo and FileNameSel1, which these controls change. Background1_Stop re-enables
    ''' the same three controls.
    ''' </summary>
    Private Sub CalculationDataLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalculationDataLoad.Click

        CalculationDataLoad.Enabled = False
        DebugDataSelect.Enabled = False
        FileSel1.Enabled = False
        ' DoWork then runs on a thread-pool thread, so the blocking sleeps and serial waits of the
        ' transfer do not freeze the form.
        BackgroundCalculation1.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Same sequence as CalculationDataLoad_Click for the Kousei panel; Background2_Stop re-enables
    ''' these controls.
    ''' </summary>
    Private Sub KouseiLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KouseiLoad.Click

        KouseiLoad.Enabled = False
        DebugDataSelect.Enabled = False
        FileSel2.Enabled = False
        BackgroundKousei2.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Same sequence for the history panel; Background3_Stop re-enables these controls.
    ''' </summary>
    Private Sub HistLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HistLoad.Click

        DebugDataSelect.Enabled = False
        HistLoad.Enabled = False
        FileSel3.Enabled = False
        BackgroundLoggerHist3.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Same sequence for the point panel. PointStart and PointStop stay enabled and are read by the
    ''' worker when the point read starts.
    ''' </summary>
    Private Sub PointLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PointLoad.Click

        DebugDataSelect.Enabled = False
        PointLoad.Enabled = False
        FileSel4.Enabled = False
        BackgroundLoggerPoint4.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Same sequence for the trend panel. TrendStart and TrendStop are read by the worker when the
    ''' trend read starts.
    ''' </summary>
    Private Sub TrendLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrendLoad.Click

        DebugDataSelect.Enabled = False
        TrendLoad.Enabled = False
        FileSel5.Enabled = False
        BackgroundLoggerTrend5.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Reverses CalculationDataLoad_Click. It is called only from
    ''' BackgroundCalculation1_RunWorkerCompleted, which runs on the UI thread, so the controls can
    ''' be changed here.
    ''' </summary>
    Private Sub Background1_Stop()

        CalculationDataLoad.Enabled = True
        DebugDataSelect.Enabled = True
        FileSel1.Enabled = True

    End Sub

    ''' <summary>
    ''' Reverses KouseiLoad_Click; called only from BackgroundKousei2_RunWorkerCompleted on the UI
    ''' thread.
    ''' </summary>
    Private Sub Background2_Stop()

        KouseiLoad.Enabled = True
        DebugDataSelect.Enabled = True
        FileSel2.Enabled = True

    End Sub

    ''' <summary>
    ''' Reverses HistLoad_Click; called only from BackgroundLoggerHist3_RunWorkerCompleted on the UI
    ''' thread.
    ''' </summary>
    Private Sub Background3_Stop()

        DebugDataSelect.Enabled = True
        HistLoad.Enabled = True
        FileSel3.Enabled = True

    End Sub

    ''' <summary>
    ''' Reverses PointLoad_Click; called only from BackgroundLoggerPoint4_RunWorkerCompleted on the
    ''' UI thread.
    ''' </summary>
    Private Sub Background4_Stop()

        DebugDataSelect.Enabled = True
        PointLoad.Enabled = True
        FileSel4.Enabled = True

    End Sub

    ''' <summary>
    ''' Reverses TrendLoad_Click; called only from BackgroundLoggerTrend5_RunWorkerCompleted on the
    ''' UI thread.
    ''' </summary>
    Private Sub Background5_Stop()

        DebugDataSelect.Enabled = True
        TrendLoad.Enabled = True
        FileSel5.Enabled = True

    End Sub

    ''' <summary>
    ''' e.Error holds any exception that escaped DoWork, which then left the port open, so it is
    ''' closed here. The controls are re-enabled either way.
    ''' </summary>
    Private Sub BackgroundCalculation1_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundCalculation1.RunWorkerCompleted
        If Not (e.Error Is Nothing) Then
            MessageBox.Show(Me, "エラーが発生しました。" & vbCrLf & vbCrLf & e.Error.Message, _
                "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            UsbClose(UsbCloseLabel)
        End If
        Background1_Stop()
    End Sub

    ''' <summary>
    ''' Kousei counterpart of the calculation completion handler: on an escaped exception it shows
    ''' it and closes the port, then re-enables the Kousei controls in both cases.
    ''' </summary>
    Private Sub BackgroundKousei2_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundKousei2.RunWorkerCompleted
        If Not (e.Error Is Nothing) Then
            MessageBox.Show(Me, "エラーが発生しました。" & vbCrLf & vbCrLf & e.Error.Message, _
                "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            UsbClose(UsbCloseLabel)
        End If
        Background2_Stop()
    End Sub

    ''' <summary>
    ''' History counterpart: on an escaped exception it shows it and closes the port, then
    ''' re-enables the history controls in both cases.
    ''' </summary>
    Private Sub BackgroundLoggerHist3_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundLoggerHist3.RunWorkerCompleted
        If Not (e.Error Is Nothing) Then
            MessageBox.Show(Me, "エラーが発生しました。" & vbCrLf & vbCrLf & e.Error.Message, _
                "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            UsbClose(UsbCloseLabel)
        End If
        Background3_Stop()
    End Sub

    ''' <summary>
    ''' Point counterpart: on an escaped exception it shows it and closes the port, then re-enables
    ''' the point controls in both cases.
    ''' </summary>
    Private Sub BackgroundLoggerPoint4_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundLoggerPoint4.RunWorkerCompleted
        If Not (e.Error Is Nothing) Then
            MessageBox.Show(Me, "エラーが発生しました。" & vbCrLf & vbCrLf & e.Error.Message, _
                "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            UsbClose(UsbCloseLabel)
        End If
        Background4_Stop()
    End Sub

    ''' <summary>
    ''' Trend counterpart: on an escaped exception it shows it and closes the port, then re-enables
    ''' the trend controls in both cases.
    ''' </summary>
    Private Sub BackgroundLoggerTrend5_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundLoggerTrend5.RunWorkerCompleted
        If Not (e.Error Is Nothing) Then
            MessageBox.Show(Me, "エラーが発生しました。" & vbCrLf & vbCrLf & e.Error.Message, _
                "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            UsbClose(UsbCloseLabel)
        End If
        Background5_Stop()
    End Sub

    ''' <summary>
    ''' SelProNo picks the direction: CalculationReadLabel runs the device read, and any other value
    ''' runs the write. An exception escaping either routine ends DoWork and reaches
    ''' RunWorkerCompleted as e.Error.
    ''' </summary>
    Private Sub BackgroundCalculation1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundCalculation1.DoWork
        If SelProNo = CalculationReadLabel Then
            CalculationDataRead()
        Else
            CalculationDataWrite()
        End If
        BackgroundCalculation1.CancelAsync()
    End Sub

    ''' <summary>
    ''' KouseiReadLabel runs the device read; any other SelProNo runs KouseiDataWrite.
    ''' </summary>
    Private Sub BackgroundKousei2_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundKousei2.DoWork
        If SelProNo = KouseiReadLabel Then
            KouseiDataRead()
        Else
            KouseiDataWrite()
        End If
        BackgroundKousei2.CancelAsync()
    End Sub

    ''' <summary>
    ''' LoggerHistReadLabel runs the device read; any other SelProNo runs LoggerHistDataWrite.
    ''' </summary>
    Private Sub BackgroundLoggerHist3_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundLoggerHist3.DoWork
        If SelProNo = LoggerHistReadLabel Then
            LoggerHistDataRead()
        Else
            LoggerHistDataWrite()
        End If
        BackgroundLoggerHist3.CancelAsync()
    End Sub

    ''' <summary>
    ''' LoggerPointReadLabel runs the device read; any other SelProNo runs LoggerPointDataWrite.
    ''' </summary>
    Private Sub BackgroundLoggerPoint4_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundLoggerPoint4.DoWork
        If SelProNo = LoggerPointReadLabel Then
            LoggerPointDataRead()
        Else
            LoggerPointDataWrite()
        End If
        BackgroundLoggerPoint4.CancelAsync()
    End Sub

    ''' <summary>
    ''' LoggerTrendReadLabel runs the device read; any other SelProNo runs LoggerTrendDataWrite.
    ''' </summary>
    Private Sub BackgroundLoggerTrend5_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundLoggerTrend5.DoWork
        If SelProNo = LoggerTrendReadLabel Then
            LoggerTrendDataRead()
        Else
            LoggerTrendDataWrite()
        End If
        BackgroundLoggerTrend5.CancelAsync()
    End Sub

    ''' <summary>
    ''' Runs on the UI thread for each ReportProgress call of the worker. ProgressPercentage is used
    ''' as a message kind, not a percentage: 0 moves the bar, 1 shows a message box and 2 is
    ''' ignored. UserState is the nine-element string array built by the BarDsp, MesgDsp and
    ''' LabelDsp helpers.
    ''' </summary>
    Private Sub BackgroundCalculation1_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundCalculation1.ProgressChanged
        Dim MesAy() As String = e.UserState
        Select Case e.ProgressPercentage
            Case 0 'プログレスバー表示
                'プログレスバー
                CalculationProgressBar1.Value = Integer.Parse(MesAy(0))
            Case 1 '標準メッセージ表示
                ' MesAy(0) gives the number of MessageBox.Show arguments. With "4" the text,
                ' caption, buttons and icon come from MesAy(1) to MesAy(4), "5" adds the default
                ' button from MesAy(5), and "6" adds the options from MesAy(6). Example: {"4",
                ' "done", "info", "OK", "Information"} shows an OK box with the Asterisk icon.
                Select Case MesAy(0)
                    Case "4"
                        MessageBox.Show(MesAy(1), MesAy(2), MesButton(MesAy(3)), MesIcon(MesAy(4)))
                    Case "5"
                        MessageBox.Show(MesAy(1), MesAy(2), MesButton(MesAy(3)), MesIcon(MesAy(4)), MesDefaultButton(MesAy(5)))
                    Case "6"
                        MessageBox.Show(MesAy(1), MesAy(2), MesButton(MesAy(3)), MesIcon(MesAy(4)), MesDefaultButton(MesAy(5)), MesOptions(MesAy(6)))
                    Case Else
                        MessageBox.Show("コーディングエラー", "プログラミングエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
            Case 2 '未使用
        End Select
    End Sub

    ''' <summary>
    ''' Same dispatch as BackgroundCalculation1_ProgressChanged, driving KouseiProgressBar2.
    ''' </summary>
    Private Sub BackgroundKousei2_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundKousei2.ProgressChanged
        Dim MesAy() As String = e.UserState
        Select Case e.ProgressPercentage
            Case 0 'プログレスバー表示
                'プログレスバー
                KouseiProgressBar2.Value = Integer.Parse(MesAy(0))
            Case 1 '標準メッセージ表示
                Select Case MesAy(0)
                    Case "4"
                        MessageBox.Show(MesAy(1), MesAy(2), MesButton(MesAy(3)), MesIcon(MesAy(4)))
                    Case "5"
                        MessageBox.Show(MesAy(1), MesAy(2), MesButton(MesAy(3)), MesIcon(MesAy(4)), MesDefaultButton(MesAy(5)))
                    Case "6"
                        MessageBox.Show(MesAy(1), MesAy(2), MesButton(MesAy(3)), MesIcon(MesAy(4)), MesDefaultButton(MesAy(5)), MesOptions(MesAy(6)))
                    Case Else
                        MessageBox.Show("コーディングエラー", "プログラミングエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
            Case 2 '未使用
        End Select
    End Sub

    ''' <summary>
    ''' Same dispatch as BackgroundCalculation1_ProgressChanged, driving HistProgressBar3.
    ''' </summary>
    Private Sub BackgroundLoggerHist3_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundLoggerHist3.ProgressChanged
        Dim MesAy() As String = e.UserState
        Select Case e.ProgressPercentage
            Case 0 'プログレスバー表示
                'プログレスバー
                HistProgressBar3.Value = Integer.Parse(MesAy(0))
            Case 1 '標準メッセージ表示
                Select Case MesAy(0)
                    Case "4"
                        MessageBox.Show(MesAy(1), MesAy(2), MesButton(MesAy(3)), MesIcon(MesAy(4)))
                    Case "5"
                        MessageBox.Show(MesAy(1), MesAy(2), MesButton(MesAy(3)), MesIcon(MesAy(4)), MesDefaultButton(MesAy(5)))
                    Case "6"
                        MessageBox.Show(MesAy(1), MesAy(2), MesButton(MesAy(3)), MesIcon(MesAy(4)), MesDefaultButton(MesAy(5)), MesOptions(MesAy(6)))
                    Case Else
                        MessageBox.Show("コーディングエラー", "プログラミングエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
            Case 2 '未使用
        End Select
    End Sub

    ''' <summary>
    ''' Same dispatch as BackgroundCalculation1_ProgressChanged, driving PointProgressBar4.
    ''' </summary>
    Private Sub BackgroundLoggerPoint4_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundLoggerPoint4.ProgressChanged
        Dim MesAy() As String = e.UserState
        Select Case e.ProgressPercentage
            Case 0 'プログレスバー表示
                'プログレスバー
                PointProgressBar4.Value = Integer.Parse(MesAy(0))
            Case 1 '標準メッセージ表示
                Select Case MesAy(0)
                    Case "4"
                        MessageBox.Show(MesAy(1), MesAy(2), MesButton(MesAy(3)), MesIcon(MesAy(4)))
                    Case "5"
                        MessageBox.Show(MesAy(1), MesAy(2), MesButton(MesAy(3)), MesIcon(MesAy(4)), MesDefaultButton(MesAy(5)))
                    Case "6"
                        MessageBox.Show(MesAy(1), MesAy(2), MesButton(MesAy(3)), MesIcon(MesAy(4)), MesDefaultButton(MesAy(5)), MesOptions(MesAy(6)))
                    Case Else
                        MessageBox.Show("コーディングエラー", "プログラミングエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
            Case 2 '未使用
        End Select
    End Sub

    ''' <summary>
    ''' Same dispatch as BackgroundCalculation1_ProgressChanged, driving TrendProgressBar5.
    ''' </summary>
    Private Sub BackgroundLoggerTrend5_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundLoggerTrend5.ProgressChanged
        Dim MesAy() As String = e.UserState
        Select Case e.ProgressPercentage
            Case 0 'プログレスバー表示
                'プログレスバー
                TrendProgressBar5.Value = Integer.Parse(MesAy(0))
            Case 1 '標準メッセージ表示
                Select Case MesAy(0)
                    Case "4"
                        MessageBox.Show(MesAy(1), MesAy(2), MesButton(MesAy(3)), MesIcon(MesAy(4)))
                    Case "5"
                        MessageBox.Show(MesAy(1), MesAy(2), MesButton(MesAy(3)), MesIcon(MesAy(4)), MesDefaultButton(MesAy(5)))
                    Case "6"
                        MessageBox.Show(MesAy(1), MesAy(2), MesButton(MesAy(3)), MesIcon(MesAy(4)), MesDefaultButton(MesAy(5)), MesOptions(MesAy(6)))
                    Case Else
                        MessageBox.Show("コーディングエラー", "プログラミングエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
            Case 2 '未使用
        End Select
    End Sub

    Private Sub CalculationDataRead()
        Dim RetryFlag As Integer
        Dim RecvNum As Integer
        Dim ReadPro As Integer
        Dim RecvData(0 To 256) As Byte
        Dim RecvPooling As Boolean = True
        ' Passed to UsbRecv in milliseconds. UsbRecv allows 15000 / 100 = 150 polling passes of
        ' TimeCk ms each, about 15 seconds, before returning 3.
        Dim RcvTimeOutSet As Integer = 15000
        ' The inner loop runs J = 0 To 5, so each record gets up to six send-and-receive attempts.
        Dim DataMaxSet As Integer = 5
        Dim I, J, K As Integer
        ' 130 slots for 128 records. An entry stays Nothing when all six replies for its record
        ' carried another prefix, and it is later written as an empty line.
        Dim RecvByteDataAy(0 To 129) As String
        Dim CalculateDataMax As Integer = 128

        ' Full path from the panel's folder and its possibly dated file name.
        ProcessFileName1 = FileDirDef1 & "\" & FileNameSel1

        ' Open is logged with tag 10. The following Thread.Sleep(TimeCk) waits 100 ms after
        ' opening before the first command.
        UsbOpen(UsbOpenLabel)
        Thread.Sleep(TimeCk)

        Calculate1BarDsp(0)
        For I = 0 To CalculateDataMax - 1
            Dim CommandData As Byte() = New Byte(0 To 256) {}
            Dim RecvResultCode As String = ""
            ' D4 pads to four digits: I = 0 gives "0001" and I = 127 gives "0128". Substring(0, 4)
            ' keeps the first four characters.
            Dim CommandNumber As String = (I + 1).ToString("D4")
            Dim CommdSnd As String = "DRC" & CommandNumber.Substring(0, 4)
            For J = 0 To DataMaxSet
                ' TrfPro returns 1 only when the serial write threw. No receive is tried after
                ' such an attempt, and the loop goes on to the next attempt.
                RetryFlag = TrfPro(CommdSnd, Len(CommdSnd))
                '   ２）　ＵＳＢ受信
                If RetryFlag <> 1 Then
                    ' 200 ms between the send and the first poll of the receive buffer.
                    Thread.Sleep(200)
                    ReadPro = UsbRecv(RecvData, RecvNum, RcvTimeOutSet)
                    '   ３）　オートポーリング応答受信時
                    If ReadPro = 4 Then
                        For K = 1 To RecvNum - 2
                            CommandData(K - 1) = RecvData(K)
                        Next
                        ' Code page 20127 is US-ASCII. GetString decodes all 257 bytes of the
                        ' zero-filled buffer, so the string is long enough for Substring(0, 12).
                        ' Twelve characters are DRC plus nine characters of fields. Example:
                        ' "DRC0002,00FF" leaves "0002,00FF", which LineHexToDec turns into
                        ' "0002,255".
                        RecvResultCode = System.Text.Encoding.GetEncoding(20127).GetString(CommandData).Substring(0, 12)

                        ' Only a reply that carries this command's prefix is accepted and ends the
                        ' attempts; any other reply leads to the next attempt.
                        If RecvResultCode.Substring(0, 3) = "DRC" Then
                            Dim LineAry As String = RecvResultCode.Substring(3)
                            LineHexToDec(LineAry, RecvByteDataAy(I))
                            Exit For
                        End If
                    End If
                End If
            Next
            ' Checked once after the attempts, so RetryFlag and ReadPro hold the outcome of the
            ' last attempt. Either failure shows a box and abandons the whole read. If the last
            ' attempt got a reply with another prefix, neither test holds, and the loop moves on
            ' with this record's entry unset.
            If RetryFlag = 1 Then
                MessageBox.Show("ＵＳＢ送信エラー", "送信エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                RecvPooling = False
                Exit For
            ElseIf ReadPro = 3 Then
                MessageBox.Show("ＵＳＢ受信タイムアウト", "受信エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                RecvPooling = False
                Exit For
            End If
            ' 0.7421875 is 95/128, so the bar reaches at most 94 during the loop: I = 127 gives
            ' 94.26, converted to Integer. The bar then shows 96 once the port is closed and 100
            ' (TimeCk) at the end.
            Calculate1BarDsp(0.7421875 * I)
        Next
        UsbClose(UsbCloseLabel)
        Calculate1BarDsp(96)
        If RecvPooling = True Then
            ' Writes all 128 entries, one line each, replacing any existing file. A False result
            ' only produces the message box.
            Dim FileCheck As Boolean = DebugDataFileWrite(ProcessFileName1, RecvByteDataAy, CalculateDataMax)
            If Not (FileCheck) Then
                MessageBox.Show("受信データ書き込みエラー", "ファイルエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
        Calculate1BarDsp(TimeCk)
    End Sub

    ''' <summary>ラインアドレス単体</summary>
    ''' <param name="LineHexStr,LineDecStr">入力文字列</param>
    ''' <param name="ArrayStr"  >解析文字列（ＨＥＸ）</param>
    ''' <param name="ArrayNum"  >解析文字列数</param>
    ''' <remarks>
    ''' 引数説明　
    ''' 'HEX-PARA="0000,0002,0012,FE52"
    ''' '↑HEX文字で0000～FFFFを１バイトごとコマンドライン方式で表したものです。
    ''' '２バイトごとに一意のブロックを構成し1ワードとなります。
    ''' 'DEC-PARA="0002,0002,0018,0000"
    ''' '↑DEC文字は、一意のブロックにおけるH文字からD文字への変換値を文字列で表しています。
    ''' 'ACT-PARA=    2,    2,   24,   -1
    ''' '↑ACT値は、一意のブロックにおけるD文字が表すMOD-PARAの値を加えた値です。
    ''' 'TAB-PARA="        2,"      （←アラインメント）
    ''' '↑TAB文字は、演算式のあるブロックが、ワード数を１とするとと何ワードであるかを表します。
    ''' </remarks>
    Private Sub LineHexToDec(ByVal LineHexStr As String, ByRef LineDecStr As String)
        ' Splits the payload at commas and keeps field 0 unchanged. Each later field goes from
        ' signed hex to decimal through WordHexToDec, and the fields are joined with commas again.
        ' Example: "0003,0100,80" gives "0003,256,-128". The 17-element arrays hold at most 16
        ' fields, matching the limit of LineDataToArray.
        Dim ArrayStr(0 To 16) As String         '分割文字列
        Dim ArrayNum As Integer
        Dim ArrayHexDataAy(0 To 16) As String   'Word値

        'ラインデータの抽出
        LineDataToArray(LineHexStr, ArrayStr, ArrayNum)

        ' Field 0 is the record number and is copied as it is, so its leading zeros stay.
        ArrayHexDataAy(0) = ArrayStr(0)
        'ラインデータのデコード
        For J As Integer = 1 To ArrayNum - 1
            WordHexToDec(ArrayStr(J), ArrayHexDataAy(J))
        Next
        'プロセスデータの抽出
        LineDecStr = ArrayHexDataAy(0)
        For J As Integer = 1 To ArrayNum - 1
            LineDecStr = LineDecStr & "," & ArrayHexDataAy(J)
        Next
    End Sub

    ''' <summary>ラインアドレス単体</summary>
    ''' <param name="LineHexStr,LineDecStr">入力文字列</param>
    ''' <param name="ArrayStr"  >解析文字列（ＨＥＸ）</param>
    ''' <param name="ArrayNum"  >解析文字列数</param>
    ''' <remarks>
    ''' 引数説明　
    ''' 'HEX-PARA="0000,0002,0012,FE52"
    ''' '↑HEX文字で0000～FFFFを１バイトごとコマンドライン方式で表したものです。
    ''' '２バイトごとに一意のブロックを構成し1ワードとなります。
    ''' 'DEC-PARA="0002,0002,0018,0000"
    ''' '↑DEC文字は、一意のブロックにおけるH文字からD文字への変換値を文字列で表しています。
    ''' 'ACT-PARA=    2,    2,   24,   -1
    ''' '↑ACT値は、一意のブロックにおけるD文字が表すMOD-PARAの値を加えた値です。
    ''' 'TAB-PARA="        2,"      （←アラインメント）
    ''' '↑TAB文字は、演算式のあるブロックが、ワード数を１とするとと何ワードであるかを表します。
    ''' </remarks>
    Private Sub LineDecToHex(ByVal LineDecStr As String, ByRef LineHexStr As String, ByVal PatternNo As Integer)
        ' Row PatternNo describes one record kind. Element 0 is a field count, and elements 1 to
        ' 12 give the conversion of fields 0 to 11 in order. Code 0 means four-digit decimal, 1
        ' two-digit hex through WordDecToHex1, and 2 four-digit hex through WordDecToHex2. Field 0
        ' is decimal in every row. Row 1 sends fields 1 and 8 to 11 as four-digit hex and fields 2
        ' to 7 as two-digit hex. Rows 2 to 4 use two digits for fields 1 to 6 and four for fields
        ' 7 to 11.
        Dim PatternNoAry As Integer(,) = {{2, 0, 2, 2, 2, 2, 2, 2, 2, 2, 2, 2, 2},    '[0]DCM
                             {12, 0, 2, 1, 1, 1, 1, 1, 1, 2, 2, 2, 2},            '[1]DKD
                             {12, 0, 1, 1, 1, 1, 1, 1, 2, 2, 2, 2, 2},            '[2]DHD
                             {12, 0, 1, 1, 1, 1, 1, 1, 2, 2, 2, 2, 2},            '[3]DPD
                             {12, 0, 1, 1, 1, 1, 1, 1, 2, 2, 2, 2, 2}}           '[4]DTD
        ' [0] ＣＯＭＭＡＮＤ方式、データは左詰め
        ' [1] ＣＯＭＭＡＮＤ方式、データは左詰め 1=0x0100に対して設定
        ' [2] ＣＯＭＭＡＮＤ方式、データは１バイト単位で
        Dim ArrayStr(0 To 16) As String         '分割文字列
        Dim ArrayNum As Integer
        Dim ArrayHexDataAy(0 To 16) As String   'Word値

        'ラインデータの初期化
        For J As Integer = 0 To 16
            ArrayStr(J) = ""
        Next
        'ラインデータの抽出
        ArrayNum = PatternNoAry(PatternNo, 0)
        LineDataToArray(LineDecStr, ArrayStr, ArrayNum)
        ' Integer.Parse followed by D4 normalises the record number, so "1" becomes "0001". A
        ' non-numeric field 0 throws FormatException.
        ArrayHexDataAy(0) = (Integer.Parse(ArrayStr(0))).ToString("D4")
        'ラインデータのデコード
        For J As Integer = 1 To ArrayNum
            ' ＣＯＭＭＡＮＤ方式、データは左詰め
            Select Case PatternNoAry(PatternNo, J)
                Case 0
                    ArrayHexDataAy(J - 1) = (Integer.Parse(ArrayStr(J - 1))).ToString("D4")
                Case 1
                    ' Example for code 1: "-2" becomes "FE" and "256" becomes "00", because only
                    ' the last two hex digits are kept.
                    WordDecToHex1(ArrayStr(J - 1), ArrayHexDataAy(J - 1))
                Case 2
                    ' Example for code 2: "-430" becomes "FE52", the reverse of WordHexToDec for
                    ' four-digit fields.
                    WordDecToHex2(ArrayStr(J - 1), ArrayHexDataAy(J - 1))
            End Select
        Next
        'プロセスデータの抽出
        LineHexStr = ArrayHexDataAy(0)
        ' Joins ArrayNum fields with commas. The CSV line "0002,255" thus becomes "0002,00FF"
        ' under row 0.
        For J As Integer = 1 To ArrayNum - 1
            LineHexStr = LineHexStr & "," & ArrayHexDataAy(J)
        Next
    End Sub

    ''' <summary>ラインアドレス単体</summary>
    ''' <param name="LineStr">入力文字列</param>
    ''' <param name="ArrayStr">解析文字列</param>
    ''' <param name="ArrayNum">解析文字列数</param>
    ''' <remarks>
    ''' LINE-PARA="0000,0002,0012,FE52//4800,1000,　0024"
    ''' 上記文字種のプロセスデータ　</remarks>
    Private Sub LineDataToArray(ByVal LineStr As String, ByRef ArrayStr As String(), ByRef ArrayNum As Integer)
        Dim LeLine As Integer
        Dim SptAddr(0 To 16) As Integer
        Dim StartAddr As Integer
        Dim ArrayCount As Integer

        Debug.WriteLine("ラインアドレス：" & LineStr)
        StartAddr = 0
        ArrayCount = 0
        LeLine = Len(LineStr)
        ' SptAddr(0) = -1 acts as a comma just before the string, so field 0 starts at index 0 in
        ' the same way every other field starts one past its comma.
        SptAddr(0) = -1
        ' Records each comma position in SptAddr(1), SptAddr(2) and so on. SptAddr has 17 slots,
        ' so a line may hold at most 15 commas. A sixteenth comma makes the extraction loop read
        ' SptAddr(17) and throw.
        Do
            Dim AddrPnt As Integer = LineStr.IndexOf(",", StartAddr)
            If AddrPnt < 0 Then
                Exit Do
            End If
            StartAddr = AddrPnt + 1
            ArrayCount = ArrayCount + 1
            SptAddr(ArrayCount) = AddrPnt
        Loop

        'Wordデータ取り出し
        For J As Integer = 0 To ArrayCount
            ' Slots past the last comma still hold 0, so a 0 marks the last field, which runs to
            ' the end of the string. Example: "0001,FE52" has one comma at 4, giving SptAddr {-1,
            ' 4, 0, ...}. Field 0 is Substring(0, 4) = "0001", field 1 is Substring(5) = "FE52",
            ' and ArrayNum is 2. A line without commas yields one field, the whole line.
            If SptAddr(J + 1) = 0 Then
                ArrayStr(J) = LineStr.Substring((SptAddr(J) + 1))
            Else
                ArrayStr(J) = LineStr.Substring((SptAddr(J) + 1), (SptAddr(J + 1) - SptAddr(J) - 1))
            End If
        Next
        ArrayNum = ArrayCount + 1
    End Sub

    ''' <summary>HEX文字１ライン</summary>
    ''' <param name="HexData">ラインアドレス</param>
    ''' <param name="DecData">減算データ</param>
    ''' <remarks>ラインデータ、Word値をHEX-PARAからDEC-PARAへ、16進数をDecimal10進数へ変換します</remarks>
    Private Sub WordHexToDec(ByVal HexData As String, ByRef DecData As String)
        ' A field whose first hex digit is 8 or higher is filled up to eight digits with "F", so
        ' Convert.ToInt32 reads it as a negative 32-bit value. "FE52" becomes "FFFFFE52", which is
        ' -430, and "FE" becomes "FFFFFFFE", which is -2; "0012" stays positive and gives "18".
        ' This yields the signed value of a two- or four-digit field. The output has no leading
        ' zeros, and an empty field throws in Substring.
        Dim HexTmpData As String
        Dim DecTmpData As Integer

        If Convert.ToInt32(HexData.Substring(0, 1), 16) >= 8 Then
            HexTmpData = HexData.PadLeft(8, "F"c)
        Else
            HexTmpData = HexData
        End If

        DecTmpData = Convert.ToInt32(HexTmpData, 16)
        DecData = DecTmpData.ToString("D")
    End Sub

    ''' <summary>HEX文字１ライン</summary>
    ''' <param name="DecData">ラインアドレス</param>
    ''' <param name="HexData">減算データ</param>
    ''' <remarks>ラインデータ、Word値をDEC-PARAからHEX-PARAへ、Decimal10進数を16進数へ変換します</remarks>
    Private Sub WordDecToHex2(ByVal DecData As String, ByRef HexData As String)
        ' X4 gives at least four hex digits, and a negative value gives eight, of which the last
        ' four are kept. Any value is thus reduced modulo 65536: -1 gives "FFFF" and 70000 gives
        ' "1170". Convert.ToInt32 throws FormatException for non-numeric text.
        Dim DecTmpData As Integer
        Dim HexTmpData As String

        DecTmpData = Convert.ToInt32(DecData)
        HexTmpData = DecTmpData.ToString("X4")
        If HexTmpData.Length > 4 Then
            HexData = HexTmpData.Substring(HexTmpData.Length - 4, 4)
        Else
            HexData = HexTmpData
        End If
    End Sub

    ''' <summary>HEX文字１ライン</summary>
    ''' <param name="DecData">ラインアドレス</param>
    ''' <param name="HexData">減算データ</param>
    ''' <remarks>ラインデータ、Word値をDEC-PARAからHEX-PARAへ、Decimal10進数を16進数へ変換します</remarks>
    Private Sub WordDecToHex1(ByVal DecData As String, ByRef HexData As String)
        ' Two-digit version: values wrap modulo 256, so 300 gives "2C" and -2 gives "FE".
        Dim DecTmpData As Integer
        Dim HexTmpData As String

        DecTmpData = Convert.ToInt32(DecData)
        HexTmpData = DecTmpData.ToString("X2")
        If HexTmpData.Length > 2 Then
            HexData = HexTmpData.Substring(HexTmpData.Length - 2, 2)
        Else
            HexData = HexTmpData
        End If
    End Sub

    ''' <summary>
    ''' Sends each data line of the selected CSV to the device, one command per line and without
    ''' retries, and waits for each reply. A command is DWC plus the line as LineDecToHex converts
    ''' it with the DRC_Pattern row. A send error or timeout shows a box and stops. A reply whose
    ''' first three characters are not DWC stops the loop without a message. No file is written.
    ''' </summary>
    Private Sub CalculationDataWrite()
        Dim RetryFlag As Integer
        Dim RecvNum As Integer
        Dim ReadPro As Integer
        Dim RecvData(0 To 256) As Byte
        Dim RcvTimeOutSet As Integer = 15000
        Dim I, J As Integer
        Dim ReadDataMax As Integer
        Dim SendByteDataAy(0 To 146) As String

        ProcessFileName1 = FileDirDef1 & "\" & FileNameSel1
        ' The Boolean result is not used. ReadDataMax is the number of lines that start with a
        ' digit, and a missing or unreadable file leaves it 0, so the send loop does not run.
        ' SendByteDataAy holds up to 147 lines.
        DebugDataFileRead(ProcessFileName1, SendByteDataAy, ReadDataMax)

        Dim CalculateDataMax As Integer = ReadDataMax
        ' Open is logged with tag 11; each write routine in this form opens with that tag and
        ' differs in its close tag.
        UsbOpen(CalculationWriteLabel + 10)
        Thread.Sleep(TimeCk)
        Calculate1BarDsp(0)
        For I = 0 To CalculateDataMax - 1
            Dim WkPool(0 To 256) As Byte
            Dim SendCommandDsp As String = ""
            ' Example: the line "0002,255" becomes "0002,00FF" and goes out as "DWC0002,00FF". The
            ' array slot is overwritten with the command text.
            LineDecToHex(SendByteDataAy(I), SendCommandDsp, DRC_Pattern)
            SendByteDataAy(I) = "DWC" & SendCommandDsp
            '   １）　ＵＳＢ送信
            RetryFlag = TrfPro(SendByteDataAy(I), Len(SendByteDataAy(I)))

            '       ３）　リトライ時
            If RetryFlag <> 1 Then
                Thread.Sleep(200)
                ReadPro = UsbRecv(RecvData, RecvNum, RcvTimeOutSet)
                '   ３）　オートポーリング応答受信時
                If ReadPro = 4 Then
                    For J = 1 To RecvNum - 2
                        WkPool(J - 1) = RecvData(J)
                    Next
                    ' The reply payload is decoded with code page 932 (Shift-JIS), unlike the
                    ' US-ASCII decoding of read replies; for the ASCII prefix both give the same
                    ' characters.
                    Dim RecvBufferDsp As String = System.Text.Encoding.GetEncoding(932).GetString(WkPool).Substring(0, 3)

                    If RecvBufferDsp <> "DWC" Then
                        Exit For
                    End If

                End If
            End If
            If RetryFlag = 1 Then
                MessageBox.Show("ＵＳＢ送信エラー", "送信エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit For
            ElseIf ReadPro = 3 Then
                MessageBox.Show("ＵＳＢ受信タイムアウト", "受信エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit For
            End If
            ' Spreads the bar over 99 points by line. With 128 lines, I = 64 gives 49.5, which
            ' rounds to 50 on conversion to Integer. ReadDataMax cannot be 0 here, because the
            ' loop body does not run then.
            Calculate1BarDsp(99 / ReadDataMax * I)
        Next
        UsbClose(CalculationWriteLabel + 20)
        Calculate1BarDsp(TimeCk)
    End Sub

    Private Sub KouseiDataRead()
        Dim RetryFlag As Integer
        Dim RecvNum As Integer
        Dim ReadPro As Integer
        Dim RecvData(0 To 256) As Byte
        Dim RecvPooling As Boolean = True
        Dim RcvTimeOutSet As Integer = 15000
        Dim DataMaxSet As Integer = 5
        Dim I, J, K As Integer
        Dim RecvByteDataAy(0 To 49) As String
        Dim CalculateDataMax As Integer = 47

        ProcessFileName2 = FileDirDef2 & "\" & FileNameSel2

        Kousei2BarDsp(0)
        UsbOpen(KouseiReadLabel + 10)
        Thread.Sleep(TimeCk)
        For I = 0 To CalculateDataMax
            Dim CommandData As Byte() = New Byte(0 To 256) {}
            Dim RecvResultCode As String = ""
            Dim CommandNumber As String = (I + 1).ToString("D4")
            Dim CommdSnd As String = "DRK" & CommandNumber.Substring(0, 4)
            For J = 0 To DataMaxSet
                RetryFlag = TrfPro(CommdSnd, Len(CommdSnd))
                '   ２）　ＵＳＢ受信
                If RetryFlag <> 1 Then
                    Thread.Sleep(200)
                    ReadPro = UsbRecv(RecvData, RecvNum, RcvTimeOutSet)
                    '   ３）　オートポーリング応答受信時
                    If ReadPro = 4 Then
                        For K = 1 To RecvNum - 2
                            CommandData(K - 1) = RecvData(K)
                        Next
                        ' Takes the first 50 characters of the decoded buffer: DRK plus 47
                        ' characters of fields.
                        RecvResultCode = System.Text.Encoding.GetEncoding(20127).GetString(CommandData).Substring(0, 50)
                        If RecvResultCode.Substring(0, 3) = "DRK" Then
                            Dim LineAry As String = RecvResultCode.Substring(3)
                            LineHexToDec(LineAry, RecvByteDataAy(I))
                            Exit For
                        End If
                    End If
                End If
            Next
            If RetryFlag = 1 Then
                MessageBox.Show("ＵＳＢ送信エラー", "送信エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                RecvPooling = False
                Exit For
            ElseIf ReadPro = 3 Then
                MessageBox.Show("ＵＳＢ受信タイムアウト", "受信エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                RecvPooling = False
                Exit For
            End If
            ' 1.9791666... is 95/48, spreading the 48 records over about 95 points; I = 47 gives
            ' 93.
            Kousei2BarDsp(1.9791666666666667 * I)
        Next
        UsbClose(KouseiReadLabel + 20)
        Kousei2BarDsp(96)
        If RecvPooling = True Then
            ' CalculateDataMax + 1 = 48 lines, one per record read.
            Dim FileCheck As Boolean = DebugDataFileWrite(ProcessFileName2, RecvByteDataAy, CalculateDataMax + 1)
            If Not (FileCheck) Then
                MessageBox.Show("受信データ書き込みエラー", "ファイルエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
        Kousei2BarDsp(TimeCk)
    End Sub

    ''' <summary>
    ''' Same as CalculationDataWrite with DWK commands and the DRK_Pattern row. Field 1 and fields 8
    ''' to 11 go as four-digit hex, and fields 2 to 7 as two-digit hex. SendByteDataAy holds up to
    ''' 67 lines. Open is logged as 11 and close as 23.
    ''' </summary>
    Private Sub KouseiDataWrite()
        Dim RetryFlag As Integer
        Dim RecvNum As Integer
        Dim ReadPro As Integer
        Dim RecvData(0 To 256) As Byte
        Dim RcvTimeOutSet As Integer = 15000
        Dim I, J As Integer
        Dim ReadDataMax As Integer
        Dim SendByteDataAy(0 To 66) As String

        ProcessFileName2 = FileDirDef2 & "\" & FileNameSel2
        DebugDataFileRead(ProcessFileName2, SendByteDataAy, ReadDataMax)
        Dim CalculateDataMax As Integer = ReadDataMax

        UsbOpen(CalculationWriteLabel + 10)
        Thread.Sleep(TimeCk)

        Kousei2BarDsp(0)
        For I = 0 To CalculateDataMax - 1
            Dim WkPool(0 To 256) As Byte
            Dim SendCommandDsp As String = ""
            LineDecToHex(SendByteDataAy(I), SendCommandDsp, DRK_Pattern)
            SendByteDataAy(I) = "DWK" & SendCommandDsp
            '   １）　ＵＳＢ送信
            RetryFlag = TrfPro(SendByteDataAy(I), Len(SendByteDataAy(I)))

            '       ３）　リトライ時
            If RetryFlag <> 1 Then
                Thread.Sleep(200)
                ReadPro = UsbRecv(RecvData, RecvNum, RcvTimeOutSet)
                '   ３）　オートポーリング応答受信時
                If ReadPro = 4 Then
                    For J = 1 To RecvNum - 2
                        WkPool(J - 1) = RecvData(J)
                    Next
                    Dim RecvBufferDsp As String = System.Text.Encoding.GetEncoding(932).GetString(WkPool).Substring(0, 3)

                    If RecvBufferDsp <> "DWK" Then
                        Exit For
                    End If

                End If
            End If
            If RetryFlag = 1 Then
                MessageBox.Show("ＵＳＢ送信エラー", "送信エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit For
            ElseIf ReadPro = 3 Then
                MessageBox.Show("ＵＳＢ受信タイムアウト", "受信エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit For
            End If
            Kousei2BarDsp(99 / ReadDataMax * I)
        Next
        UsbClose(KouseiWriteLabel + 20)
        Kousei2BarDsp(TimeCk)
    End Sub

    Private Sub LoggerHistDataRead()
        Dim RetryFlag As Integer
        Dim RecvNum As Integer
        Dim ReadPro As Integer
        Dim RecvData(0 To 256) As Byte
        Dim RecvPooling As Boolean = True
        Dim RcvTimeOutSet As Integer = 15000
        Dim DataMaxSet As Integer = 5
        Dim I, J, K As Integer
        Dim RecvByteDataAy(0 To 129) As String
        Dim CalculateDataMax As Integer = 127

        ProcessFileName3 = FileDirDef3 & "\" & FileNameSel3

        History3BarDsp(0)
        UsbOpen(LoggerHistReadLabel + 10)
        Thread.Sleep(TimeCk)
        For I = 0 To CalculateDataMax
            Dim CommandData As Byte() = New Byte(0 To 256) {}
            Dim RecvResultCode As String = ""
            Dim CommandNumber As String = (I + 1).ToString("D4")
            Dim CommdSnd As String = "DRH" & CommandNumber.Substring(0, 4)
            For J = 0 To DataMaxSet
                RetryFlag = TrfPro(CommdSnd, Len(CommdSnd))
                '   ２）　ＵＳＢ受信
                If RetryFlag <> 1 Then
                    Thread.Sleep(200)
                    ReadPro = UsbRecv(RecvData, RecvNum, RcvTimeOutSet)
                    '   ３）　オートポーリング応答受信時
                    If ReadPro = 4 Then
                        For K = 1 To RecvNum - 2
                            CommandData(K - 1) = RecvData(K)
                        Next
                        RecvResultCode = System.Text.Encoding.GetEncoding(20127).GetString(CommandData).Substring(0, 50)
                        If RecvResultCode.Substring(0, 3) = "DRH" Then
                            Dim LineAry As String = RecvResultCode.Substring(3)
                            LineHexToDec(LineAry, RecvByteDataAy(I))
                            Exit For
                        End If
                    End If
                End If
            Next
            If RetryFlag = 1 Then
                MessageBox.Show("ＵＳＢ送信エラー", "送信エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                RecvPooling = False
                Exit For
            ElseIf ReadPro = 3 Then
                MessageBox.Show("ＵＳＢ受信タイムアウト", "受信エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                RecvPooling = False
                Exit For
            End If
            ' 0.7421875 is 95/128, as in the calculation read, so the last record gives 94.
            History3BarDsp(0.7421875 * I)
        Next
        ' The close is logged as 25, which is LoggerHistWriteLabel + 20.
        UsbClose(LoggerHistWriteLabel + 20)
        History3BarDsp(96)
        If RecvPooling = True Then
            Dim FileCheck As Boolean = DebugDataFileWrite(ProcessFileName3, RecvByteDataAy, CalculateDataMax + 1)
            If Not (FileCheck) Then
                MessageBox.Show("受信データ書き込みエラー", "ファイルエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
        History3BarDsp(TimeCk)
    End Sub

    ''' <summary>
    ''' Same as CalculationDataWrite with DWH commands and the DRH_Pattern row. Fields 1 to 6 go as
    ''' two-digit hex and fields 7 to 11 as four-digit hex. Up to 147 lines fit. Open is logged as
    ''' 11 and close as 25.
    ''' </summary>
    Private Sub LoggerHistDataWrite()
        Dim RetryFlag As Integer
        Dim RecvNum As Integer
        Dim ReadPro As Integer
        Dim RecvData(0 To 256) As Byte
        Dim RcvTimeOutSet As Integer = 15000
        Dim I, J As Integer
        Dim ReadDataMax As Integer
        Dim SendByteDataAy(0 To 146) As String

        ProcessFileName3 = FileDirDef3 & "\" & FileNameSel3
        DebugDataFileRead(ProcessFileName3, SendByteDataAy, ReadDataMax)
        Dim CalculateDataMax As Integer = ReadDataMax

        UsbOpen(CalculationWriteLabel + 10)
        History3BarDsp(0)
        Thread.Sleep(TimeCk)
        For I = 0 To CalculateDataMax - 1
            Dim WkPool(0 To 256) As Byte
            Dim SendCommandDsp As String = ""
            LineDecToHex(SendByteDataAy(I), SendCommandDsp, DRH_Pattern)
            SendByteDataAy(I) = "DWH" & SendCommandDsp
            '   １）　ＵＳＢ送信
            RetryFlag = TrfPro(SendByteDataAy(I), Len(SendByteDataAy(I)))

            '       ３）　リトライ時
            If RetryFlag <> 1 Then
                Thread.Sleep(200)
                ReadPro = UsbRecv(RecvData, RecvNum, RcvTimeOutSet)
                '   ３）　オートポーリング応答受信時
                If ReadPro = 4 Then
                    For J = 1 To RecvNum - 2
                        WkPool(J - 1) = RecvData(J)
                    Next
                    Dim RecvBufferDsp As String = System.Text.Encoding.GetEncoding(932).GetString(WkPool).Substring(0, 3)

                    If RecvBufferDsp <> "DWH" Then
                        Exit For
                    End If

                End If
            End If
            If RetryFlag = 1 Then
                MessageBox.Show("ＵＳＢ送信エラー", "送信エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit For
            ElseIf ReadPro = 3 Then
                MessageBox.Show("ＵＳＢ受信タイムアウト", "受信エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit For
            End If
            History3BarDsp(99 / ReadDataMax * I)
        Next
        UsbClose(LoggerHistWriteLabel + 20)
        History3BarDsp(TimeCk)
    End Sub

    ''' <summary>
    ''' Reads the chosen range of point records and then the reserve records. Records PointStart to
    ''' PointStop are fetched as DRP commands with those numbers, followed by DRP3001 to DRP3008.
    ''' Results are stored one after another from RecvByteDataAy(0), so the file holds only the
    ''' fetched records, in that order. Open is logged as 10 and close as 26.
    ''' </summary>
    Private Sub LoggerPointDataRead()
        Dim RetryFlag As Integer
        Dim RecvNum As Integer
        Dim ReadPro As Integer
        Dim RecvData(0 To 256) As Byte
        Dim RecvPooling As Boolean = True
        Dim RcvTimeOutSet As Integer = 15000
        Dim DataMaxSet As Integer = 5
        Dim I, J, K As Integer
        Dim RecvByteDataAy(0 To 3031) As String
        Dim PointMax As Integer
        Dim PointNum As Integer

        ProcessFileName4 = FileDirDef4 & "\" & FileNameSel4

        UsbOpen(UsbOpenLabel)

        Point4BarDsp(0)
        Thread.Sleep(TimeCk)
        PointNum = 0
        ' Count of records to fetch: the range with both ends included, plus the eight reserve
        ' records. Example: PointStart 1 and PointStop 10 give 10 - 1 + 8 + 1 = 18.
        PointMax = (PointStop.Value - PointStart.Value + PointReserveDataMax + 1)
        For I = PointStart.Value - 1 To PointDataMax + PointReserveDataMax - 1
            If I < PointStop.Value Or I >= PointDataMax Then
                Dim CommandData As Byte() = New Byte(0 To 256) {}
                Dim RecvResultCode As String = ""
                Dim CommandNumber As String = (I + 1).ToString("D4")
                Dim CommdSnd As String = "DRP" & CommandNumber.Substring(0, 4)
                For J = 0 To DataMaxSet
                    RetryFlag = TrfPro(CommdSnd, Len(CommdSnd))
                    '   ２）　ＵＳＢ受信
                    If RetryFlag <> 1 Then
                        Thread.Sleep(200)
                        ReadPro = UsbRecv(RecvData, RecvNum, RcvTimeOutSet)
                        '   ３）　オートポーリング応答受信時
                        If ReadPro = 4 Then
                            For K = 1 To RecvNum - 2
                                CommandData(K - 1) = RecvData(K)
                            Next
                            RecvResultCode = System.Text.Encoding.GetEncoding(20127).GetString(CommandData).Substring(0, 50)
                            If RecvResultCode.Substring(0, 3) = "DRP" Then
                                Dim LineAry As String = RecvResultCode.Substring(3)
                                ' PointNum, not I, indexes the result, so entries are packed
                                ' without gaps. The 3032 slots cover the full 3000 records plus
                                ' the eight reserve ones.
                                LineHexToDec(LineAry, RecvByteDataAy(PointNum))
                                Exit For
                            End If
                        End If
                    End If
                Next
                If RetryFlag = 1 Then
                    MessageBox.Show("ＵＳＢ送信エラー", "送信エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    RecvPooling = False
                    Exit For
                ElseIf ReadPro = 3 Then
                    MessageBox.Show("ＵＳＢ受信タイムアウト", "受信エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    RecvPooling = False
                    Exit For
                End If
                PointNum = PointNum + 1
                ' 95 / PointMax * PointNum reaches 95 at the last record, before the 96 and 100
                ' set after the loop.
                Point4BarDsp(95 / PointMax * PointNum)
            End If
        Next
        UsbClose(LoggerPointReadLabel + 20)
        Point4BarDsp(96)
        If RecvPooling = True Then
            ' PointMax lines are written; when the loop runs through, this equals the number of
            ' records fetched.
            Dim FileCheck As Boolean = DebugDataFileWrite(ProcessFileName4, RecvByteDataAy, PointMax)
            If Not (FileCheck) Then
                MessageBox.Show("受信データ書き込みエラー", "ファイルエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
        Point4BarDsp(TimeCk)
    End Sub

    ''' <summary>
    ''' Same as CalculationDataWrite with DWP commands and the DRP_Pattern row. Every data line of
    ''' the file is sent in file order, whatever PointStart and PointStop show. Up to 3043 lines
    ''' fit. Open is logged as 11 and close as 27.
    ''' </summary>
    Private Sub LoggerPointDataWrite()
        Dim RetryFlag As Integer
        Dim RecvNum As Integer
        Dim ReadPro As Integer
        Dim RecvData(0 To 256) As Byte
        Dim RcvTimeOutSet As Integer = 15000
        Dim I, J As Integer
        Dim ReadDataMax As Integer
        Dim SendByteDataAy(0 To 3042) As String

        ProcessFileName4 = FileDirDef4 & "\" & FileNameSel4
        DebugDataFileRead(ProcessFileName4, SendByteDataAy, ReadDataMax)
        Dim CalculateDataMax As Integer = ReadDataMax

        UsbOpen(CalculationWriteLabel + 10)
        Point4BarDsp(0)
        Thread.Sleep(TimeCk)
        For I = 0 To CalculateDataMax - 1
            Dim WkPool(0 To 256) As Byte
            Dim SendCommandDsp As String = ""
            LineDecToHex(SendByteDataAy(I), SendCommandDsp, DRP_Pattern)
            SendByteDataAy(I) = "DWP" & SendCommandDsp
            '   １）　ＵＳＢ送信
            RetryFlag = TrfPro(SendByteDataAy(I), Len(SendByteDataAy(I)))

            '       ３）　リトライ時
            If RetryFlag <> 1 Then
                Thread.Sleep(200)

                ReadPro = UsbRecv(RecvData, RecvNum, RcvTimeOutSet)
                '   ３）　オートポーリング応答受信時
                If ReadPro = 4 Then
                    For J = 1 To RecvNum - 2
                        WkPool(J - 1) = RecvData(J)
                    Next
                    Dim RecvBufferDsp As String = System.Text.Encoding.GetEncoding(932).GetString(WkPool).Substring(0, 3)

                    If RecvBufferDsp <> "DWP" Then
                        Exit For
                    End If
                End If
            End If
            If RetryFlag = 1 Then
                MessageBox.Show("ＵＳＢ送信エラー", "送信エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit For
            ElseIf ReadPro = 3 Then
                MessageBox.Show("ＵＳＢ受信タイムアウト", "受信エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit For
            End If
            Point4BarDsp(99 / ReadDataMax * I)
        Next
        UsbClose(LoggerPointWriteLabel + 20)
        Point4BarDsp(TimeCk)
    End Sub

    ''' <summary>
    ''' Trend counterpart of LoggerPointDataRead, using 5000 regular records and the reserve records
    ''' DRT5001 to DRT5008. Example: TrendStart 4990 and TrendStop 5000 give PointMax 5000 - 4990 +
    ''' 8 + 1 = 19. I = 4989 to 4999 sends DRT4990 to DRT5000, and I = 5000 to 5007 sends DRT5001 to
    ''' DRT5008, which is 19 records. The 5012 slots of RecvByteDataAy cover the full range.
    ''' </summary>
    Private Sub LoggerTrendDataRead()
        Dim RetryFlag As Integer
        Dim RecvNum As Integer
        Dim ReadPro As Integer
        Dim RecvData(0 To 256) As Byte
        Dim RecvPooling As Boolean = True
        Dim RcvTimeOutSet As Integer = 15000
        Dim DataMaxSet As Integer = 5
        Dim I, J, K As Integer
        Dim RecvByteDataAy(0 To 5011) As String
        Dim PointMax As Integer
        Dim PointNum As Integer

        ProcessFileName5 = FileDirDef5 & "\" & FileNameSel5

        UsbOpen(UsbOpenLabel)

        Trend5BarDsp(0)
        Thread.Sleep(TimeCk)
        PointNum = 0
        PointMax = (TrendStop.Value - TrendStart.Value + TrendReserveDataMax + 1)
        For I = TrendStart.Value - 1 To TrendDataMax + TrendReserveDataMax - 1
            If I < TrendStop.Value Or I >= TrendDataMax Then
                Dim CommandData As Byte() = New Byte(0 To 256) {}
                Dim RecvResultCode As String = ""
                Dim CommandNumber As String = (I + 1).ToString("D4")
                Dim CommdSnd As String = "DRT" & CommandNumber.Substring(0, 4)
                For J = 0 To DataMaxSet
                    RetryFlag = TrfPro(CommdSnd, Len(CommdSnd))
                    '   ２）　ＵＳＢ受信
                    If RetryFlag <> 1 Then
                        Thread.Sleep(200)

                        ReadPro = UsbRecv(RecvData, RecvNum, RcvTimeOutSet)
                        '   ３）　オートポーリング応答受信時
                        If ReadPro = 4 Then
                            For K = 1 To RecvNum - 2
                                CommandData(K - 1) = RecvData(K)
                            Next
                            RecvResultCode = System.Text.Encoding.GetEncoding(20127).GetString(CommandData).Substring(0, 50)
                            If RecvResultCode.Substring(0, 3) = "DRT" Then
                                Dim LineAry As String = RecvResultCode.Substring(3)
                                LineHexToDec(LineAry, RecvByteDataAy(PointNum))
                                Exit For
                            End If
                        End If
                    End If
                Next
                If RetryFlag = 1 Then
                    MessageBox.Show("ＵＳＢ送信エラー", "送信エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    RecvPooling = False
                    Exit For
                ElseIf ReadPro = 3 Then
                    MessageBox.Show("ＵＳＢ受信タイムアウト", "受信エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    RecvPooling = False
                    Exit For
                End If
                PointNum = PointNum + 1
                ' Same scaling as the point read: 95 at the last fetched record.
                Trend5BarDsp(95 / PointMax * PointNum)
            End If
        Next
        UsbClose(LoggerTrendReadLabel + 20)
        Trend5BarDsp(96)
        If RecvPooling = True Then
            Dim FileCheck As Boolean = DebugDataFileWrite(ProcessFileName5, RecvByteDataAy, PointMax)
            If Not (FileCheck) Then
                MessageBox.Show("受信データ書き込みエラー", "ファイルエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
        Trend5BarDsp(TimeCk)
    End Sub

    ''' <summary>
    ''' Same as CalculationDataWrite with DWT commands and the DRT_Pattern row, sending every data
    ''' line of the file in order. Up to 5027 lines fit. Open is logged as 11 and close as 29.
    ''' </summary>
    Private Sub LoggerTrendDataWrite()
        Dim RetryFlag As Integer
        Dim RecvNum As Integer
        Dim ReadPro As Integer
        Dim RecvData(0 To 256) As Byte
        Dim RcvTimeOutSet As Integer = 15000
        Dim I, J As Integer
        Dim ReadDataMax As Integer
        Dim SendByteDataAy(0 To 5026) As String

        ProcessFileName5 = FileDirDef5 & "\" & FileNameSel5
        DebugDataFileRead(ProcessFileName5, SendByteDataAy, ReadDataMax)
        Dim CalculateDataMax As Integer = ReadDataMax

        UsbOpen(CalculationWriteLabel + 10)
        Trend5BarDsp(0)
        Thread.Sleep(TimeCk)
        For I = 0 To CalculateDataMax - 1
            Dim WkPool(0 To 256) As Byte
            Dim SendCommandDsp As String = ""
            LineDecToHex(SendByteDataAy(I), SendCommandDsp, DRT_Pattern)
            SendByteDataAy(I) = "DWT" & SendCommandDsp
            '   １）　ＵＳＢ送信
            RetryFlag = TrfPro(SendByteDataAy(I), Len(SendByteDataAy(I)))

            '       ３）　リトライ時
            If RetryFlag <> 1 Then
                Thread.Sleep(200)
                ReadPro = UsbRecv(RecvData, RecvNum, RcvTimeOutSet)
                '   ３）　オートポーリング応答受信時
                If ReadPro = 4 Then
                    For J = 1 To RecvNum - 2
                        WkPool(J - 1) = RecvData(J)
                    Next
                    Dim RecvBufferDsp As String = System.Text.Encoding.GetEncoding(932).GetString(WkPool).Substring(0, 3)

                    If RecvBufferDsp <> "DWT" Then
                        Exit For
                    End If

                End If
            End If
            If RetryFlag = 1 Then
                MessageBox.Show("ＵＳＢ送信エラー", "送信エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit For
            ElseIf ReadPro = 3 Then
                MessageBox.Show("ＵＳＢ受信タイムアウト", "受信エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit For
            End If
            Trend5BarDsp(99 / ReadDataMax * I)
        Next
        UsbClose(LoggerTrendWriteLabel + 20)
        Trend5BarDsp(TimeCk)
    End Sub

    ''' <summary>
    ''' Lets the user pick a file, then splits the result into FileDirDef1 and the undated
    ''' FileNameDef1, and rebuilds FileNameSel1 from them. The date goes in before the extension
    ''' only when DateCheck1 is ticked and the operation produces a file. Example:
    ''' "CalculatData.CSV" becomes "CalculatData", then FileDate, then ".CSV".
    ''' </summary>
    Private Sub FileSel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileSel1.Click

        FileNameSel1 = DirFileName(FileDirDef1, FileNameDef1)
        If FileNameSel1 = "" Then
            FileNameSel1 = FileDirDef1 & "\" & FileNameDef1
        End If
        ' Storing the folder and the undated name lets the next dialog, and
        ' DateCheck1_CheckedChanged, start from this choice.
        FileDirDef1 = Path.GetDirectoryName(FileNameSel1)
        FileNameDef1 = Path.GetFileName(FileNameSel1)
        Dim FileNameOnly As String = Path.GetFileNameWithoutExtension(FileNameSel1)
        Dim FileNameExtension As String = Path.GetExtension(FileNameDef1)
        If DateCheck1.Checked = True And ReadWriteFg = FileWrite Then
            FileNameSel1 = FileNameOnly & FileDate & FileNameExtension
        Else
            FileNameSel1 = FileNameOnly & FileNameExtension
        End If
        FileName1.Text = FileNameSel1

    End Sub

    ''' <summary>
    ''' Same as FileSel1_Click for the Kousei panel's fields and controls.
    ''' </summary>
    Private Sub FileSel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileSel2.Click

        FileNameSel2 = DirFileName(FileDirDef2, FileNameDef2)
        If FileNameSel2 = "" Then
            FileNameSel2 = FileDirDef2 & "\" & FileNameDef2
        End If
        FileDirDef2 = Path.GetDirectoryName(FileNameSel2)
        FileNameDef2 = Path.GetFileName(FileNameSel2)
        Dim FileNameOnly As String = Path.GetFileNameWithoutExtension(FileNameSel2)
        Dim FileNameExtension As String = Path.GetExtension(FileNameSel2)
        If DateCheck2.Checked = True And ReadWriteFg = FileWrite Then
            FileNameSel2 = FileNameOnly & FileDate & FileNameExtension
        Else
            FileNameSel2 = FileNameOnly & FileNameExtension
        End If
        FileName2.Text = FileNameSel2

    End Sub

    ''' <summary>
    ''' Same as FileSel1_Click for the history panel's fields and controls.
    ''' </summary>
    Private Sub FileSel3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileSel3.Click

        FileNameSel3 = DirFileName(FileDirDef3, FileNameDef3)
        If FileNameSel3 = "" Then
            FileNameSel3 = FileDirDef3 & "\" & FileNameDef3
        End If
        FileDirDef3 = Path.GetDirectoryName(FileNameSel3)
        FileNameDef3 = Path.GetFileName(FileNameSel3)
        Dim FileNameOnly As String = Path.GetFileNameWithoutExtension(FileNameSel3)
        Dim FileNameExtension As String = Path.GetExtension(FileNameSel3)
        If DateCheck3.Checked = True And ReadWriteFg = FileWrite Then
            FileNameSel3 = FileNameOnly & FileDate & FileNameExtension
        Else
            FileNameSel3 = FileNameOnly & FileNameExtension
        End If
        FileName3.Text = FileNameSel3

    End Sub

    ''' <summary>
    ''' Same as FileSel1_Click for the point panel's fields and controls.
    ''' </summary>
    Private Sub FileSel4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileSel4.Click

        FileNameSel4 = DirFileName(FileDirDef4, FileNameDef4)
        If FileNameSel4 = "" Then
            FileNameSel4 = FileDirDef4 & "\" & FileNameDef4
        End If
        FileDirDef4 = Path.GetDirectoryName(FileNameSel4)
        FileNameDef4 = Path.GetFileName(FileNameSel4)
        Dim FileNameOnly As String = Path.GetFileNameWithoutExtension(FileNameSel4)
        Dim FileNameExtension As String = Path.GetExtension(FileNameSel4)
        If DateCheck4.Checked = True And ReadWriteFg = FileWrite Then
            FileNameSel4 = FileNameOnly & FileDate & FileNameExtension
        Else
            FileNameSel4 = FileNameOnly & FileNameExtension
        End If
        FileName4.Text = FileNameSel4

    End Sub

    ''' <summary>
    ''' Same as FileSel1_Click for the trend panel's fields and controls.
    ''' </summary>
    Private Sub FileSel5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileSel5.Click

        FileNameSel5 = DirFileName(FileDirDef5, FileNameDef5)
        If FileNameSel5 = "" Then
            FileNameSel5 = FileDirDef5 & "\" & FileNameDef5
        End If
        FileDirDef5 = Path.GetDirectoryName(FileNameSel5)
        FileNameDef5 = Path.GetFileName(FileNameSel5)
        Dim FileNameOnly As String = Path.GetFileNameWithoutExtension(FileNameSel5)
        Dim FileNameExtension As String = Path.GetExtension(FileNameSel5)
        If DateCheck5.Checked = True And ReadWriteFg = FileWrite Then
            FileNameSel5 = FileNameOnly & FileDate & FileNameExtension
        Else
            FileNameSel5 = FileNameOnly & FileNameExtension
        End If
        FileName5.Text = FileNameSel5

    End Sub

    ''' <summary>
    ''' Shows an open-file dialog in DirName, creating the folder first if it is missing. When the
    ''' operation consumes a file (FileRead), the dialog requires an existing file and path;
    ''' otherwise any name may be typed. On OK the result is rebuilt with a ".CSV" extension. On
    ''' Cancel the default folder and name come back unchanged.
    ''' </summary>
    Private Function DirFileName(ByVal DirName As String, ByVal DefaultFileName As String) As String
        Dim OpenFileDialog1 As New OpenFileDialog

        If Directory.Exists(DirName) = False Then
            ' フォルダ作成
            Directory.CreateDirectory(DirName)
        End If

        'メッセージの表示
        OpenFileDialog1.FileName = DefaultFileName
        OpenFileDialog1.InitialDirectory = DirName
        OpenFileDialog1.Filter = "CSVファイル(*.CSV)|*.CSV"
        OpenFileDialog1.Title = "ファイルを選択してください"
        OpenFileDialog1.AddExtension = False
        '"ファイルが存在しないときは警告を表示する"
        OpenFileDialog1.RestoreDirectory = True
        If ReadWriteFg = FileRead Then
            OpenFileDialog1.ReadOnlyChecked = True
            OpenFileDialog1.CheckFileExists = True
            OpenFileDialog1.CheckPathExists = True
        Else
            OpenFileDialog1.ReadOnlyChecked = False
            OpenFileDialog1.CheckFileExists = False
            OpenFileDialog1.CheckPathExists = False
        End If

        ' ShowDialog is modal and runs on the UI thread, because it is reached only from the
        ' FileSel click handlers.
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            Dim FilePath As String = Path.GetDirectoryName(OpenFileDialog1.FileName)
            ' GetFileNameWithoutExtension applied twice removes up to two trailing extensions.
            ' "Log.csv" gives "Log" and then "Log.CSV"; "a.b.csv" gives "a" and then "a.CSV".
            Dim FileName As String = Path.GetFileNameWithoutExtension(Path.GetFileNameWithoutExtension(OpenFileDialog1.FileName))

            Return FilePath & "\" & FileName & ".CSV"
        Else
            Return DirName & "\" & DefaultFileName
        End If
    End Function

    ''' <summary>
    ''' Maps the option names carried in the message array to MessageBoxOptions. Any other text
    ''' reaches End Function without a Return, so the function returns the enum value 0.
    ''' </summary>
    Private Function MesOptions(ByVal Str As String) As MessageBoxOptions

        Select Case Str
            Case "DefaultDesktopOnly"
                Return MessageBoxOptions.DefaultDesktopOnly
            Case "Button2"
                Return MessageBoxOptions.RightAlign
            Case "QButton3"
                Return MessageBoxOptions.RtlReading
        End Select
    End Function

    ''' <summary>
    ''' Unmatched text returns 0, which is MessageBoxDefaultButton.Button1.
    ''' </summary>
    Private Function MesDefaultButton(ByVal Str As String) As MessageBoxDefaultButton

        Select Case Str
            Case "Button1"
                Return MessageBoxDefaultButton.Button1
            Case "Button2"
                Return MessageBoxDefaultButton.Button2
            Case "QButton3"
                Return MessageBoxDefaultButton.Button3
        End Select
    End Function

    ''' <summary>
    ''' Several names map to one icon because the enum defines aliases: Stop and Error equal Hand,
    ''' Warning equals Exclamation, Information equals Asterisk. Unmatched text returns None, whose
    ''' value is 0.
    ''' </summary>
    Private Function MesIcon(ByVal Str As String) As MessageBoxIcon

        Select Case Str
            Case "None"
                Return MessageBoxIcon.None
            Case "Hand", "Stop", "Error"
                Return MessageBoxIcon.Hand
            Case "Question"
                Return MessageBoxIcon.Question
            Case "Exclamation", "Warning"
                Return MessageBoxIcon.Exclamation
            Case "Asterisk", "Information"
                Return MessageBoxIcon.Asterisk
        End Select
    End Function

    ''' <summary>
    ''' Unmatched text returns 0, which is MessageBoxButtons.OK.
    ''' </summary>
    Private Function MesButton(ByVal Str As String) As MessageBoxButtons

        Select Case Str
            Case "OK"
                Return MessageBoxButtons.OK
            Case "OKCancel"
                Return MessageBoxButtons.OKCancel
            Case "AbortRetryIgnore"
                Return MessageBoxButtons.AbortRetryIgnore
            Case "YesNoCancel"
                Return MessageBoxButtons.YesNoCancel
            Case "YesNo"
                Return MessageBoxButtons.YesNo
            Case "RetryCancel"
                Return MessageBoxButtons.RetryCancel
        End Select
    End Function

    ''' <summary>
    ''' Sends a progress value from the worker thread to BackgroundCalculation1_ProgressChanged as
    ''' kind 0, with the value as text in element 0. A Double passed by a caller is converted to
    ''' Integer at the call, so 94.26 arrives as 94.
    ''' </summary>
    Private Sub Calculate1BarDsp(ByVal BarData As Integer)
        Dim ReportKey As Integer
        Dim WkMes(8) As String
        ReportKey = 0
        WkMes(0) = BarData.ToString
        Me.BackgroundCalculation1.ReportProgress(ReportKey, WkMes)
    End Sub

    ''' <summary>
    ''' Kind 1: the seven strings go to elements 0 to 6. Mes1 is the argument count "4", "5" or "6"
    ''' that ProgressChanged switches on, and Mes2 and Mes3 are text and caption. The remaining four
    ''' are button, icon, default-button and option names as MesButton, MesIcon, MesDefaultButton
    ''' and MesOptions read them.
    ''' </summary>
    Private Sub Calculate1MesgDsp( _
                                    ByVal Mes1 As String, _
                                    ByVal Mes2 As String, _
                                    ByVal Mes3 As String, _
                                    ByVal Mes4 As String, _
                                    ByVal Mes5 As String, _
                                    ByVal Mes6 As String, _
                                    ByVal Mes7 As String)
        Dim ReportKey As Integer
        Dim WkMes(8) As String
        ReportKey = 1
        WkMes(0) = Mes1
        WkMes(1) = Mes2
        WkMes(2) = Mes3
        WkMes(3) = Mes4
        WkMes(4) = Mes5
        WkMes(5) = Mes6
        WkMes(6) = Mes7
        Me.BackgroundCalculation1.ReportProgress(ReportKey, WkMes)
    End Sub

    ''' <summary>
    ''' Kind 2 with one string; the ProgressChanged handlers take no action for kind 2.
    ''' </summary>
    Private Sub Calculate1LabelDsp(ByVal Mes1 As String)
        Dim ReportKey As Integer
        Dim WkMes(8) As String
        ReportKey = 2
        WkMes(0) = Mes1
        Me.BackgroundCalculation1.ReportProgress(ReportKey, WkMes)
    End Sub

    ''' <summary>
    ''' Same as Calculate1BarDsp, reported through BackgroundKousei2 so the value reaches
    ''' KouseiProgressBar2.
    ''' </summary>
    Private Sub Kousei2BarDsp(ByVal BarData As Integer)
        Dim ReportKey As Integer
        Dim WkMes(8) As String
        ReportKey = 0
        WkMes(0) = BarData.ToString
        Me.BackgroundKousei2.ReportProgress(ReportKey, WkMes)
    End Sub

    ''' <summary>
    ''' Same as Calculate1MesgDsp, reported through BackgroundKousei2.
    ''' </summary>
    Private Sub Kousei2MesgDsp( _
                                    ByVal Mes1 As String, _
                                    ByVal Mes2 As String, _
                                    ByVal Mes3 As String, _
                                    ByVal Mes4 As String, _
                                    ByVal Mes5 As String, _
                                    ByVal Mes6 As String, _
                                    ByVal Mes7 As String)
        Dim ReportKey As Integer
        Dim WkMes(8) As String
        ReportKey = 1
        WkMes(0) = Mes1
        WkMes(1) = Mes2
        WkMes(2) = Mes3
        WkMes(3) = Mes4
        WkMes(4) = Mes5
        WkMes(5) = Mes6
        WkMes(6) = Mes7
        Me.BackgroundKousei2.ReportProgress(ReportKey, WkMes)
    End Sub

    ''' <summary>
    ''' Kind 2 through BackgroundKousei2, which its handler ignores.
    ''' </summary>
    Private Sub Kousei2LabelDsp(ByVal Mes1 As String)
        Dim ReportKey As Integer
        Dim WkMes(8) As String
        ReportKey = 2
        WkMes(0) = Mes1
        Me.BackgroundKousei2.ReportProgress(ReportKey, WkMes)
    End Sub

    ''' <summary>
    ''' Same as Calculate1BarDsp, reported through BackgroundLoggerHist3 so the value reaches
    ''' HistProgressBar3.
    ''' </summary>
    Private Sub History3BarDsp(ByVal BarData As Integer)
        Dim ReportKey As Integer
        Dim WkMes(8) As String
        ReportKey = 0
        WkMes(0) = BarData.ToString
        Me.BackgroundLoggerHist3.ReportProgress(ReportKey, WkMes)
    End Sub

    ''' <summary>
    ''' Same as Calculate1MesgDsp, reported through BackgroundLoggerHist3.
    ''' </summary>
    Private Sub History3MesgDsp( _
                                    ByVal Mes1 As String, _
                                    ByVal Mes2 As String, _
                                    ByVal Mes3 As String, _
                                    ByVal Mes4 As String, _
                                    ByVal Mes5 As String, _
                                    ByVal Mes6 As String, _
                                    ByVal Mes7 As String)
        Dim ReportKey As Integer
        Dim WkMes(8) As String
        ReportKey = 1
        WkMes(0) = Mes1
        WkMes(1) = Mes2
        WkMes(2) = Mes3
        WkMes(3) = Mes4
        WkMes(4) = Mes5
        WkMes(5) = Mes6
        WkMes(6) = Mes7
        Me.BackgroundLoggerHist3.ReportProgress(ReportKey, WkMes)
    End Sub

    ''' <summary>
    ''' Kind 2 through BackgroundLoggerHist3, which its handler ignores.
    ''' </summary>
    Private Sub History3LabelDsp(ByVal Mes1 As String)
        Dim ReportKey As Integer
        Dim WkMes(8) As String
        ReportKey = 2
        WkMes(0) = Mes1
        Me.BackgroundLoggerHist3.ReportProgress(ReportKey, WkMes)
    End Sub


    ''' <summary>
    ''' Same as Calculate1BarDsp, reported through BackgroundLoggerPoint4 so the value reaches
    ''' PointProgressBar4.
    ''' </summary>
    Private Sub Point4BarDsp(ByVal BarData As Integer)
        Dim ReportKey As Integer
        Dim WkMes(8) As String
        ReportKey = 0
        WkMes(0) = BarData.ToString
        Me.BackgroundLoggerPoint4.ReportProgress(ReportKey, WkMes)
    End Sub

    ''' <summary>
    ''' Same as Calculate1MesgDsp, reported through BackgroundLoggerPoint4.
    ''' </summary>
    Private Sub Point4MesgDsp( _
                                ByVal Mes1 As String, _
                                ByVal Mes2 As String, _
                                ByVal Mes3 As String, _
                                ByVal Mes4 As String, _
                                ByVal Mes5 As String, _
                                ByVal Mes6 As String, _
                                ByVal Mes7 As String)
        Dim ReportKey As Integer
        Dim WkMes(8) As String
        ReportKey = 1
        WkMes(0) = Mes1
        WkMes(1) = Mes2
        WkMes(2) = Mes3
        WkMes(3) = Mes4
        WkMes(4) = Mes5
        WkMes(5) = Mes6
        WkMes(6) = Mes7
        Me.BackgroundLoggerPoint4.ReportProgress(ReportKey, WkMes)
    End Sub

    ''' <summary>
    ''' Kind 2 through BackgroundLoggerPoint4, which its handler ignores.
    ''' </summary>
    Private Sub Point4LabelDsp(ByVal Mes1 As String)
        Dim ReportKey As Integer
        Dim WkMes(8) As String
        ReportKey = 2
        WkMes(0) = Mes1
        Me.BackgroundLoggerPoint4.ReportProgress(ReportKey, WkMes)
    End Sub

    ''' <summary>
    ''' Same as Calculate1BarDsp, reported through BackgroundLoggerTrend5 so the value reaches
    ''' TrendProgressBar5.
    ''' </summary>
    Private Sub Trend5BarDsp(ByVal BarData As Integer)
        Dim ReportKey As Integer
        Dim WkMes(8) As String
        ReportKey = 0
        WkMes(0) = BarData.ToString
        Me.BackgroundLoggerTrend5.ReportProgress(ReportKey, WkMes)
    End Sub

    ''' <summary>
    ''' Same as Calculate1MesgDsp, reported through BackgroundLoggerTrend5.
    ''' </summary>
    Private Sub Trend5MesgDsp( _
                                   ByVal Mes1 As String, _
                                   ByVal Mes2 As String, _
                                   ByVal Mes3 As String, _
                                   ByVal Mes4 As String, _
                                   ByVal Mes5 As String, _
                                   ByVal Mes6 As String, _
                                   ByVal Mes7 As String)
        Dim ReportKey As Integer
        Dim WkMes(8) As String
        ReportKey = 1
        WkMes(0) = Mes1
        WkMes(1) = Mes2
        WkMes(2) = Mes3
        WkMes(3) = Mes4
        WkMes(4) = Mes5
        WkMes(5) = Mes6
        WkMes(6) = Mes7
        Me.BackgroundLoggerTrend5.ReportProgress(ReportKey, WkMes)
    End Sub

    ''' <summary>
    ''' Kind 2 through BackgroundLoggerTrend5, which its handler ignores.
    ''' </summary>
    Private Sub Trend5LabelDsp(ByVal Mes1 As String)
        Dim ReportKey As Integer
        Dim WkMes(8) As String
        ReportKey = 2
        WkMes(0) = Mes1
        Me.BackgroundLoggerTrend5.ReportProgress(ReportKey, WkMes)
    End Sub
    ''' <summary>
    ''' Rebuilds FileNameSel1 from the stored undated FileNameDef1 rather than from the current
    ''' name. Ticking and unticking therefore adds or removes the date once instead of stacking it.
    ''' The date is added only when the operation produces a file.
    ''' </summary>
    Private Sub DateCheck1_CheckedChanged(sender As Object, e As EventArgs) Handles DateCheck1.CheckedChanged
        FileNameSel1 = FileDirDef1 & "\" & FileNameDef1
        FileDirDef1 = Path.GetDirectoryName(FileNameSel1)
        FileNameDef1 = Path.GetFileName(FileNameSel1)
        Dim FileNameOnly As String = Path.GetFileNameWithoutExtension(FileNameSel1)
        Dim FileNameExtension As String = Path.GetExtension(FileNameSel1)
        If DateCheck1.Checked = True And ReadWriteFg = FileWrite Then
            FileNameSel1 = FileNameOnly & FileDate & FileNameExtension
        Else
            FileNameSel1 = FileNameOnly & FileNameExtension
        End If
        FileName1.Text = FileNameSel1
    End Sub

    ''' <summary>
    ''' Same rebuild as DateCheck1_CheckedChanged for the Kousei panel.
    ''' </summary>
    Private Sub DateCheck2_CheckedChanged(sender As Object, e As EventArgs) Handles DateCheck2.CheckedChanged
        FileNameSel2 = FileDirDef2 & "\" & FileNameDef2
        FileDirDef2 = Path.GetDirectoryName(FileNameSel2)
        FileNameDef2 = Path.GetFileName(FileNameSel2)
        Dim FileNameOnly As String = Path.GetFileNameWithoutExtension(FileNameSel2)
        Dim FileNameExtension As String = Path.GetExtension(FileNameSel2)
        If DateCheck2.Checked = True And ReadWriteFg = FileWrite Then
            FileNameSel2 = FileNameOnly & FileDate & FileNameExtension
        Else
            FileNameSel2 = FileNameOnly & FileNameExtension
        End If
        FileName2.Text = FileNameSel2
    End Sub

    ''' <summary>
    ''' Same rebuild as DateCheck1_CheckedChanged for the history panel.
    ''' </summary>
    Private Sub DateCheck3_CheckedChanged(sender As Object, e As EventArgs) Handles DateCheck3.CheckedChanged
        FileNameSel3 = FileDirDef3 & "\" & FileNameDef3
        FileDirDef3 = Path.GetDirectoryName(FileNameSel3)
        FileNameDef3 = Path.GetFileName(FileNameSel3)
        Dim FileNameOnly As String = Path.GetFileNameWithoutExtension(FileNameSel3)
        Dim FileNameExtension As String = Path.GetExtension(FileNameSel3)
        If DateCheck3.Checked = True And ReadWriteFg = FileWrite Then
            FileNameSel3 = FileNameOnly & FileDate & FileNameExtension
        Else
            FileNameSel3 = FileNameOnly & FileNameExtension
        End If
        FileName3.Text = FileNameSel3
    End Sub

    ''' <summary>
    ''' Same rebuild as DateCheck1_CheckedChanged for the point panel.
    ''' </summary>
    Private Sub DateCheck4_CheckedChanged(sender As Object, e As EventArgs) Handles DateCheck4.CheckedChanged
        FileNameSel4 = FileDirDef4 & "\" & FileNameDef4
        FileDirDef4 = Path.GetDirectoryName(FileNameSel4)
        FileNameDef4 = Path.GetFileName(FileNameSel4)
        Dim FileNameOnly As String = Path.GetFileNameWithoutExtension(FileNameSel4)
        Dim FileNameExtension As String = Path.GetExtension(FileNameSel4)
        If DateCheck4.Checked = True And ReadWriteFg = FileWrite Then
            FileNameSel4 = FileNameOnly & FileDate & FileNameExtension
        Else
            FileNameSel4 = FileNameOnly & FileNameExtension
        End If
        FileName4.Text = FileNameSel4
    End Sub

    ''' <summary>
    ''' Same rebuild as DateCheck1_CheckedChanged for the trend panel.
    ''' </summary>
    Private Sub DateCheck5_CheckedChanged(sender As Object, e As EventArgs) Handles DateCheck5.CheckedChanged
        FileNameSel5 = FileDirDef5 & "\" & FileNameDef5
        FileDirDef5 = Path.GetDirectoryName(FileNameSel5)
        FileNameDef5 = Path.GetFileName(FileNameSel5)
        Dim FileNameOnly As String = Path.GetFileNameWithoutExtension(FileNameSel5)
        Dim FileNameExtension As String = Path.GetExtension(FileNameSel5)
        If DateCheck5.Checked = True And ReadWriteFg = FileWrite Then
            FileNameSel5 = FileNameOnly & FileDate & FileNameExtension
        Else
            FileNameSel5 = FileNameOnly & FileNameExtension
        End If
        FileName5.Text = FileNameSel5
    End Sub

    ''' <summary>
    ''' Returns FullPath\DATA\ followed by Label, DateStr and ".CSV", creating the DATA folder if
    ''' needed. Example: Label "Trend" and DateStr "_01" give FullPath &amp; "\DATA\Trend_01.CSV".
    ''' </summary>
    Private Function FileNameCreate(ByVal Label As String, ByVal DateStr As String) As String
        Dim FullPass As String = AllTypeDef.FullPath
        Dim FileDirectory As String = FullPass & "\DATA\"
        If Directory.Exists(FileDirectory) = False Then
            ' フォルダ作成
            Directory.CreateDirectory(FileDirectory)
        End If

        Return FileDirectory & Label & DateStr & ".CSV"
    End Function

    ''' <summary>
    ''' Returns the same DATA folder path, ending in a backslash, creating the folder if needed.
    ''' </summary>
    Private Function FileNameCreateTemp() As String
        Dim FullPass As String = AllTypeDef.FullPath
        Dim FileDirectory As String = FullPass & "\DATA\"
        If Directory.Exists(FileDirectory) = False Then
            ' フォルダ作成
            Directory.CreateDirectory(FileDirectory)
        End If

        Return FileDirectory
    End Function

    ''' <summary>
    ''' Returns True and sets IntDat when StrDat parses as an Integer. Otherwise IntDat keeps its
    ''' value, a framed "NN" is sent through TrfNak, and a box appears only if that send threw. It
    ''' returns False in that case.
    ''' </summary>
    Private Function StrIntCheck(ByVal StrDat As String, ByRef IntDat As Integer) As Boolean
        Dim WkData As Integer
        If Integer.TryParse(StrDat, WkData) Then
            IntDat = WkData
            Return True
        Else
            If TrfNak() = 1 Then
                MessageBox.Show("ＵＳＢ送信エラー", "送信エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Return False
        End If
    End Function

    ''' <summary>
    ''' Sends "NN" framed as four bytes (0x02, 'N', 'N', 0x03) and returns TrfPro's code, where 1
    ''' means the write threw.
    ''' </summary>
    Private Function TrfNak() As Integer
        Dim WkStr As String = "NN"
        TrfNak = TrfPro(WkStr, Len(WkStr))
    End Function

    ''' <summary>コマンドメッセージ送信ルーチン</summary>
    ''' <param name="Command">送信文字列</param>
    ''' <param name="CommLength">送信文字列</param>
    ''' <returns>送信エラーコード</returns>
    ''' <remarks>DR2:000A~000H
    ''' </remarks>
    Private Function TrfPro(ByVal Command As String, ByVal CommLength As Integer) As Integer
        Dim SendData As Byte() = New Byte(0 To 256) {}
        Dim I As Integer
        Dim SendDatab As Byte() = System.Text.Encoding.GetEncoding(932).GetBytes(Command)
        For I = 1 To CommLength
            SendData(I) = SendDatab(I - 1)
        Next
        SendData(0) = 2
        SendData(I) = 3
        TrfPro = UsbTrf(SendData, CommLength + 2)
    End Function

    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)

    End Sub

    ''' <summary>
    ''' Closes the port first if it is still open, then opens it and logs the CTS and open state. An
    ''' open failure is shown but not returned, so the caller carries on. Its later writes then
    ''' throw inside UsbTrf and come back as send error 1. The receive buffers and counters are
    ''' reset in either case, so no bytes from an earlier transfer are seen.
    ''' </summary>
    Private Sub UsbOpen(ByVal CallNumber As Integer)

        Try
            If SerialPort1.IsOpen() Then
                DebugLogWriteProCont("OpenClose", CallNumber, LdDebugLogSw)
                SerialPort1.Close()
            End If
            DebugLogWriteProCont("Open", CallNumber, LdDebugLogSw)
            SerialPort1.Open()
            UsbPortChk(CallNumber)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "SerialPort1 オープンエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ReDim RecvUsb.RecvDataPool(0 To 256)
        ReDim RecvUsb.RecvDataBuff(0 To 256)
        RecvUsb.RecvDataStx = False
        RecvUsb.RecvDataEtx = False
        RecvUsb.RecvDataNak = False
        RecvUsb.RecvDataBuffNum = 0
        RecvUsb.RecvDataPoolNum = 0

    End Sub

    ''' <summary>
    ''' Logs and closes the port; an exception is shown in a box and not rethrown. Besides each
    ''' transfer routine, the RunWorkerCompleted handlers call it after an escaped exception.
    ''' </summary>
    Private Sub UsbClose(ByVal CallNumber As Integer)

        Try
            DebugLogWriteProCont("Close", CallNumber, LdDebugLogSw)
            SerialPort1.Close()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "SerialPort1 クロースエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Writes two log lines through DebugLogWriteProCont, both tagged with CallNumber: CTS_ON or
    ''' CTS_OFF from CtsHolding, then Open_OK or Open_NG.
    ''' </summary>
    Private Sub UsbPortChk(ByVal CallNumber As Integer)

        If Not (SerialPort1.CtsHolding) Then
            DebugLogWriteProCont("CTS_OFF", CallNumber, LdDebugLogSw)
        Else
            DebugLogWriteProCont("CTS_ON", CallNumber, LdDebugLogSw)
        End If

        If Not (SerialPort1.IsOpen) Then
            DebugLogWriteProCont("Open_NG", CallNumber, LdDebugLogSw)
        Else
            DebugLogWriteProCont("Open_OK", CallNumber, LdDebugLogSw)
        End If

    End Sub

    ''' <summary>
    ''' Logs "TRF:" with the frame, writes TrfNum bytes from the start of TrfData, and maps a write
    ''' exception to 1. The log text decodes the whole 257-byte buffer; the length TrfNum + 4 passed
    ''' with it trims the line to "TRF:" plus the frame. Before each write UsbPortChk logs the port
    ''' state with tag 100.
    ''' </summary>
    Private Function UsbTrf(ByVal TrfData() As Byte, ByVal TrfNum As Integer) As Integer

        UsbLogWriteProCont("TRF:" & System.Text.Encoding.GetEncoding(932).GetString(TrfData), TrfNum + Len("TRF:"))
        UsbPortChk(TimeCk)
        Try
            SerialPort1.Write(TrfData, 0, TrfNum)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "SerialPort1 送信エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 1
        End Try

        ' Returns 0 after a good write, and 1 after a write exception, which the callers take as a
        ' send error.
        Return 0
    End Function

    ''' <summary>USB受信ルーチン</summary>
    ''' <param name="RecvData">USB受信データ</param>
    ''' <param name="RecvNum">USB受信数</param>
    ''' <returns>受信結果コード
    ''' <para> 3：TimeOut</para>
    ''' <para> 4：正常受信</para>
    ''' </returns>
    ''' <remarks> </remarks>
    Private Function UsbRecv(ByRef RecvData() As Byte, ByRef RecvNum As Integer, ByVal TimeValue As Integer) As Integer
        Dim RecvCmdData As Byte() = New Byte(0 To 256) {}
        Dim RecvTotal, RecvDataNum As Long
        Dim RecvBufferNum, RecvByte As Long
        Dim RecvCheck As Integer
        Dim RetryNumber As Integer
        Dim sw As New Stopwatch

        ' RecvCheck starts at 3, the timeout code. It becomes 4 only when an ETX completes a frame
        ' begun by an STX, and each data byte or new STX sets it back to 3.
        RecvCheck = 3
        RecvTotal = 0
        RecvNum = 0
        RecvDataNum = 1
        RetryNumber = 0
        sw.Start()

        RecvCmdData(0) = 0
        Try
            ' Each pass reads the waiting bytes, adds them to the pool in RecvUsb, scans the pool
            ' and then sleeps TimeCk ms. With TimeValue 15000 the loop stops once RetryNumber
            ' exceeds 150 without a frame, which is after 151 passes, about 15 seconds plus
            ' reading time.
            Do
                '   ４）受信バッファーの最終位置の取得
                RecvDataNum = SerialPort1.BytesToRead
                '   ５）受信データがなかった時
                If RecvDataNum > 0 Then
                    '   ６）受信データがあった時
                    RecvBufferNum = SerialPort1.Read(RecvCmdData, RecvTotal, RecvDataNum)
                    RecvTotal = RecvTotal + RecvBufferNum
                    If RecvTotal > 0 Then
                        '   ７）　バッファー中のデータをすべてプールに入れる
                        For RecvByte = 0 To RecvTotal - 1
                            RecvUsb.RecvDataPool(RecvByte + RecvUsb.RecvDataPoolNum) = RecvCmdData(RecvByte)
                        Next
                        RecvUsb.RecvDataPoolNum += RecvTotal
                        If RecvUsb.RecvDataPoolNum > 128 Then
                            'プールしていた残り数がバッファーをオーバーフローしていた場合、0で初期化する
                            RecvUsb.RecvDataPoolNum = 0
                        End If
                    End If

                    '   ８）１個ずつ処理していく
                    For RecvByte = 0 To RecvUsb.RecvDataPoolNum - 1
                        ' An STX restarts the frame buffer and discards any partial frame before
                        ' it. A completed frame therefore begins at RecvDataBuff(0) with its STX
                        ' byte.
                        If RecvUsb.RecvDataPool(RecvByte) = &H2 Then
                            'STX受信
                            RecvUsb.RecvDataStx = True
                            RecvUsb.RecvDataBuffNum = 0
                            RecvUsb.RecvDataBuff(RecvUsb.RecvDataBuffNum) = RecvUsb.RecvDataPool(RecvByte)
                            RecvUsb.RecvDataBuffNum += 1
                            RecvCheck = 3
                        ElseIf RecvUsb.RecvDataPool(RecvByte) = &H3 Then
                            'ETX受信
                            RecvUsb.RecvDataEtx = True
                            RecvUsb.RecvDataBuff(RecvUsb.RecvDataBuffNum) = RecvUsb.RecvDataPool(RecvByte)
                            RecvUsb.RecvDataBuffNum += 1
                            ' An ETX completes a frame only after an STX. The buffer, STX through
                            ' ETX, is copied to RecvData, and RecvNum is its length, so callers
                            ' find the payload in RecvData(1) to RecvData(RecvNum - 2). Example:
                            ' STX, 'D', 'W', 'C', ETX gives RecvNum 5. An ETX with no STX before
                            ' it is simply appended to the buffer.
                            If RecvUsb.RecvDataStx Then
                                RecvCheck = -1
                                RecvUsb.RecvDataEtx = False
                                RecvUsb.RecvDataStx = False
                                RecvNum = RecvUsb.RecvDataBuffNum
                                For RecvBufferNum = 0 To RecvNum - 1
                                    RecvData(RecvBufferNum) = RecvUsb.RecvDataBuff(RecvBufferNum)
                                Next
                                RecvUsb.RecvDataBuffNum = 0
                                RecvCheck = 4
                                Exit For
                            End If
                        Else
                            Dim RecvData_Num As Integer
                            For RecvData_Num = 0 To RecvUsb.RecvDataPoolNum - 1
                                RecvDataPoolCopy(RecvData_Num) = RecvUsb.RecvDataPool(RecvData_Num)
                            Next
                            RecvUsb.RecvDataBuff(RecvUsb.RecvDataBuffNum) = RecvUsb.RecvDataPool(RecvByte)
                            RecvUsb.RecvDataBuffNum += 1
                            RecvCheck = 3
                        End If
                        ' The frame buffer restarts at index 0 once more than 128 bytes have
                        ' collected without a complete frame.
                        If RecvUsb.RecvDataBuffNum > 128 Then
                            RecvUsb.RecvDataBuffNum = 0
                        End If
                    Next
                    ' After the scan, RecvByte counts the pool bytes handled: the ETX index on an
                    ' early exit, otherwise the pool count. That many are taken off the pool
                    ' count.
                    If RecvByte > 0 Then
                        RecvUsb.RecvDataPoolNum -= RecvByte
                        If RecvUsb.RecvDataPoolNum > RecvByte Then
                            For RecvBufferNum = 0 To RecvByte
                                RecvUsb.RecvDataPool(RecvBufferNum) = RecvUsb.RecvDataPool(RecvTotal + RecvByte)
                            Next
                        End If
                    End If
                End If
                Thread.Sleep(TimeCk)
                RetryNumber += 1
                If RetryNumber > (TimeValue / 100) And RecvCheck <> 4 Then
                    RecvCheck = 3
                    Exit Do
                End If
            Loop Until (RecvCheck = 4) Or (RecvCheck = 21)

            ' The pool is emptied after each call, so bytes received after a frame are not carried
            ' into the next UsbRecv.
            RecvUsb.RecvDataPoolNum = 0

            Dim USBTimeOut As Long = sw.ElapsedMilliseconds
            ''タイムアウト時のメッセージ作成
            If RecvCheck = 3 Then
                ' Example log text after a timeout of 15123 ms: "RCV:15123;TIME OUT -- :". D5 pads
                ' the elapsed milliseconds to five digits.
                Dim MessageCmdstr As String = "RCV:" & USBTimeOut.ToString("D5") & ";TIME OUT -- :"

                UsbLogWriteProCont(MessageCmdstr, Len(MessageCmdstr))
            End If

            ''ACK/NAK受信時のメッセージ作成
            If (RecvCheck = 4) Or (RecvCheck = 21) Then
                ' For a frame, the log line is "RCV:", the elapsed milliseconds, ";04:" and the
                ' decoded frame. The length passed is the header plus RecvNum, which trims the
                ' 257-character decoded buffer to the frame.
                Dim MessageCmdstr As String = "RCV:" & USBTimeOut.ToString("D5") & ";" & RecvCheck.ToString("D2") & ":"
                Dim MessageCodeStr As String = System.Text.Encoding.GetEncoding(932).GetString(RecvData)
                Dim MessageStr = MessageCmdstr & MessageCodeStr
                UsbLogWriteProCont(MessageStr, Len(MessageCmdstr) + RecvNum)

            End If

        Catch ex As Exception
            ' An exception from the port or the copying is shown and swallowed, and the method
            ' returns whatever RecvCheck held at that point.
            MessageBox.Show(ex.Message, "debug_file エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        sw.Stop()
        Return RecvCheck
    End Function

    ''' <summary>
    ''' Writes the first WriteNum entries of WriteData as Shift-JIS lines ending in CR LF, creating
    ''' the folder if needed. The first line creates the file and each later line is appended,
    ''' reopening the file for every line. An entry that is Nothing gives an empty line. Any
    ''' exception makes the result False and can leave a partly written file.
    ''' </summary>
    Private Function DebugDataFileWrite(ByVal WriteFileNameFull As String, ByVal WriteData() As String, ByVal WriteNum As Integer) As Boolean
        Dim Str As String
        Dim FileWriteCk As Boolean = True
        Dim K As Integer
        Dim FilePath As String = Path.GetDirectoryName(WriteFileNameFull)
        Dim FileName As String = Path.GetFileName(WriteFileNameFull)

        Try
            If Directory.Exists(FilePath) = False Then
                ' フォルダ作成
                Directory.CreateDirectory(FilePath)
            End If

            '書き込むcsvファイルのエンコーディングを指定する
            Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift_jis")

            ' Deleting first makes the per-line loop build a fresh file instead of appending to an
            ' old one.
            If File.Exists(WriteFileNameFull) Then
                File.Delete(WriteFileNameFull)
            End If


            For K = 0 To WriteNum - 1
                Str = WriteData(K) & vbCrLf
                If File.Exists(WriteFileNameFull) Then
                    ' ファイルに追加書き込み
                    File.AppendAllText(WriteFileNameFull, Str, enc)
                Else
                    ' ファイルを新規作成
                    File.WriteAllText(WriteFileNameFull, Str, enc)
                End If
            Next

        Catch ex As Exception
            FileWriteCk = False
        End Try
        Return FileWriteCk
    End Function

    ''' <summary>
    ''' Reads the Shift-JIS file line by line into ReadData. ReadNum counts only lines whose first
    ''' character is a digit; any other line lands in the same slot and is overwritten by the next
    ''' one. Example: "#head", "0001,5", "0002,6" give ReadNum 2, with "0001,5" in ReadData(0). The
    ''' result is False when the file is missing, because StreamReader then throws, or on any read
    ''' error. ReadNum still holds the lines kept so far.
    ''' </summary>
    Private Function DebugDataFileRead(ByVal ReadFileNameFull As String, ByRef ReadData() As String, ByRef ReadNum As Integer) As Boolean
        Dim FileWriteCk As Boolean = True
        Dim K As Integer = 0
        Dim FilePath As String = Path.GetDirectoryName(ReadFileNameFull)
        Dim FileName As String = Path.GetFileName(ReadFileNameFull)

        FileWriteCk = File.Exists(ReadFileNameFull)
        Dim sr As StreamReader = Nothing
        Try
            Dim StrDectData As String
            sr = New StreamReader(ReadFileNameFull, System.Text.Encoding.GetEncoding("Shift-JIS"))

            ' An empty line throws in Substring(0, 1), and the catch closes the file, shows the
            ' message and ends reading there. The same happens when there are more lines than
            ' ReadData holds.
            Do While sr.Peek() > -1

                ' 行を末尾まで読み込む
                ReadData(K) = sr.ReadLine()

                ' 読んだ行が、セミコロンやシャープで始まるなら、スキップ
                StrDectData = ReadData(K).Substring(0, 1)

                ' A one-character string comparison, so only "0" to "9" mark a data line; a line
                ' such as a header or comment is skipped.
                If (StrDectData >= "0" And StrDectData <= "9") Then
                    K += 1
                End If
            Loop

            ' ファイルを閉じる
            sr.Close()

        Catch ex As Exception
            If sr IsNot Nothing Then sr.Close()
            MessageBox.Show(ex.Message, "debug_file エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            FileWriteCk = False
        End Try
        ReadNum = K
        Return FileWriteCk
    End Function

    ''' <summary>
    ''' Appends one Shift-JIS line, the timestamp and the first LogNum characters of LogData, to
    ''' Debug_Usb_Log\year\month\day.log under the process's current directory. It has no switch and
    ''' no exception handler. A failure here, such as LogNum exceeding the text length, propagates
    ''' to the caller. From UsbTrf, which calls it outside its Try, the failure ends DoWork.
    ''' </summary>
    Private Sub UsbLogWriteProCont(ByVal LogData As String, ByVal LogNum As Integer)
        Dim FullPass As String = System.IO.Directory.GetCurrentDirectory
        Dim FileDirectory As String
        Dim FileName As String
        Dim dtn As DateTime = DateTime.Now
        If LogData.Substring(0, 3) = "TRF" Then
            If LogData.Substring(5, 2) = "TN" Then
            End If
        End If

        ' 現在の日付を文字列に変換
        Dim DateStr As String = dtn.ToString("yyyy/MM/dd HH:mm:ss")

        ' Year, month and day come from fixed character positions in the "yyyy/MM/dd HH:mm:ss"
        ' text: 0 to 3, 5 to 6 and 8 to 9. The base is GetCurrentDirectory, not
        ' AllTypeDef.FullPath, so the location follows the working directory.
        FileDirectory = FullPass & "\Debug_Usb_Log\" & DateStr.Substring(0, 4) & "\" & DateStr.Substring(5, 2) & "\"

        If Directory.Exists(FileDirectory) = False Then
            ' フォルダ作成
            Directory.CreateDirectory(FileDirectory)
        End If

        FileName = DateStr.Substring(8, 2) & ".log"

        Dim FilePath As String = FileDirectory & FileName

        ' 書き込む文字列
        Dim Str As String = DateStr & " " & LogData.Substring(0, LogNum) & vbCrLf

        '書き込むテキストファイルのエンコーディングを指定する
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift_jis")

        ' テキストファイルに文字列を書き込む
        If File.Exists(FilePath) Then
            ' ファイルに追加書き込み
            File.AppendAllText(FilePath, Str, enc)
        Else
            ' ファイルを新規作成
            File.WriteAllText(FilePath, Str, enc)
        End If

    End Sub

    ''' <summary>
    ''' Writes "LogData : LogNum", such as "Open : 10", with a timestamp to
    ''' Debug_Ld_Log\year\month\day.log under the current directory, but only when Debug_Ld_LogSw is
    ''' 1. A failure is shown in a box rather than thrown, so port handling continues.
    ''' </summary>
    Private Sub DebugLogWriteProCont(ByVal LogData As String, ByVal LogNum As Integer, ByVal Debug_Ld_LogSw As Integer)
        Dim FullPass As String = System.IO.Directory.GetCurrentDirectory
        Dim FileDirectory As String
        Dim FileName As String
        Dim FilePath As String
        Dim dtn As DateTime = DateTime.Now
        Dim LogNumStr As String = LogNum.ToString
        Dim Str2 As String = LogData & " : " & LogNumStr
        Dim Str2Len As Integer = Len(Str2)

        If Debug_Ld_LogSw = 1 Then
            Try
                ' 現在の日付を文字列に変換
                Dim DateStr As String = dtn.ToString("yyyy/MM/dd HH:mm:ss")

                FileDirectory = FullPass & "\Debug_Ld_Log\" & DateStr.Substring(0, 4) & "\" & DateStr.Substring(5, 2) & "\"

                If Directory.Exists(FileDirectory) = False Then
                    ' フォルダ作成
                    Directory.CreateDirectory(FileDirectory)
                End If

                FileName = DateStr.Substring(8, 2) & ".log"

                FilePath = FileDirectory & FileName

                ' 書き込む文字列
                Dim Str As String = DateStr & " " & Str2.Substring(0, Str2Len) & vbCrLf

                '書き込むテキストファイルのエンコーディングを指定する
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift_jis")

                ' テキストファイルに文字列を書き込む
                If File.Exists(FilePath) Then
                    ' ファイルに追加書き込み
                    File.AppendAllText(FilePath, Str, enc)
                Else
                    ' ファイルを新規作成
                    File.WriteAllText(FilePath, Str, enc)

                End If

            Catch ex As Exception
                MessageBox.Show(ex.Message, "debug_file エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Closing this form ends the whole application through Application.Exit, not just this window.
    ''' </summary>
    Private Sub Debug_Ld_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        System.Windows.Forms.Application.Exit()
    End Sub

End Class
