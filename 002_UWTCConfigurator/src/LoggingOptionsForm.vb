' Provides a dialog for editing a device's data-logging options and managing the log files stored
' on it over a serial port. The constructor fills each list, copies the current values from the
' passed options object into the controls, and only then attaches handlers, so user edits write
' straight back into that same options object. Export and delete work runs through ExportFile and
' DeleteFiles on the shared port. Their status and completion callbacks are marshalled onto the UI
' thread before they touch controls. A nested LoggingStyle class maps the two wireless and logging
' flags to one combo box choice and back.
Imports System.IO.Ports
Imports System.Threading

Partial Public Class LoggingOptionsForm


    'Private Fields
    Private _options As MWTCD.DataLogOptions
    Private _port As SerialPort

    'Public Methods
    Friend Sub New(ByVal options As MWTCD.DataLogOptions, ByVal port As SerialPort)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        _options = options
        _port = port

        'Add items to combo boxes
        _uxDelimiterComboBox.Items.AddRange(New Object() {Delimiter.Comma, Delimiter.Tab})
        ' The delimiter has no counterpart in the options object, so comma stays the default for
        ' every export.
        _uxDelimiterComboBox.SelectedIndex = 0

        _uxActivationModeComboBox.Items.AddRange(New Object() {MWTCD.ActivationMode.StartOnButton, MWTCD.ActivationMode.StartOnDateTime})
        _uxActivationModeComboBox.SelectedIndex = 0

        ' Blocks past dates. It also forces the range check below, because a DateTimePicker throws
        ' if Value is set earlier than MinDate.
        _uxActivationDate.MinDate = DateTime.Now
        _uxActivationDate.CustomFormat = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.FullDateTimePattern

        _uxUnitsComboBox.Items.AddRange(New Object() {MWTCD.Units.F, MWTCD.Units.C, MWTCD.Units.K, MWTCD.Units.R})
        _uxUnitsComboBox.SelectedIndex = 0

        _uxRecordingSelectionComboBox.Items.AddRange(New Object() {MWTCD.RecordStyle.ProcessOnly, MWTCD.RecordStyle.ProcessAndAmbient})
        _uxRecordingSelectionComboBox.SelectedIndex = 0

        _uxDataComboBox.Items.AddRange(New Object() {LoggingStyle.WirelessOnly, LoggingStyle.DataLoggingOnly, _
                                                    LoggingStyle.WirelessAndDataLogging})
        _uxDataComboBox.SelectedIndex = 0

        _uxDownloadFileStatus.Text = ""
        _uxDeleteFilesStatus.Text = ""

        'Setup initial values
        ClearFileLabels()

        'Initial download filename
        _uxFileName.Text = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & _
                            IO.Path.DirectorySeparatorChar & "MyFile.csv"

        'Populate files listbox and select first file
        _uxFilesListBox.Items.AddRange(options.Files.ToArray)
        ' FillFileLabels is called by hand because the SelectedIndexChanged handler is not
        ' attached yet.
        If _uxFilesListBox.Items.Count > 0 Then
            _uxFilesListBox.SelectedIndex = 0
            FillFileLabels(_uxFilesListBox.Items(0))
        Else
            ' With no files, this shows a placeholder string instead of a FileHeader and sets free
            ' memory to 100.0 %, which the device value then overwrites further down.
            ClearFileManagement()
        End If

        'Copy options into select lists
        _uxActivationModeComboBox.SelectedItem = options.ActivationMode
        _uxUnitsComboBox.SelectedItem = options.LoggingUnits
        _uxRecordingSelectionComboBox.SelectedItem = options.RecordStyle
        ' Example: wireless off with logging on selects "Recording only".
        _uxDataComboBox.SelectedItem = LoggingStyle.BoolsToLoggingStyle(options.WirelessEnabled, options.LoggingEnabled)
        ' A stored activation time already in the past would be rejected by MinDate, so it is
        ' replaced with the current time.
        If options.ActivationDateTime < _uxActivationDate.MinDate Then
            _uxActivationDate.Value = DateTime.Now
        Else
            _uxActivationDate.Value = options.ActivationDateTime
        End If
        SetDateTimeVisibility(options.ActivationMode)
        _uxTotalFreeLabel.Text = options.GetMemoryFreePercent(1).ToString & " %"

        'Add handlers
        AddHandler _uxFilesListBox.SelectedIndexChanged, AddressOf FileChangedHandler
        ' Handlers are attached only after all initial values are set. Otherwise setting the date
        ' picker's Value above would raise ValueChanged and write DateTime.Now back into the
        ' options. The combo boxes use SelectionChangeCommitted, so only user choices reach the
        ' options.
        AddHandler _uxActivationModeComboBox.SelectionChangeCommitted, AddressOf ActivationModeChangedHandler
        AddHandler _uxUnitsComboBox.SelectionChangeCommitted, AddressOf UnitsChangedHandler
        AddHandler _uxRecordingSelectionComboBox.SelectionChangeCommitted, AddressOf RecordStyleChangedHandler
        AddHandler _uxDataComboBox.SelectionChangeCommitted, AddressOf LoggingStyleChangedHandler
        AddHandler _uxActivationDate.ValueChanged, AddressOf ActivationDateChangedHandler
        AddHandler _uxDownloadFileButton.Click, AddressOf DownloadClickedHandler
        AddHandler _uxBrowseButton.Click, AddressOf BrowseClickedHandler
        AddHandler _uxDeleteFilesButton.Click, AddressOf DeleteClickedHandler
        AddHandler _uxCloseButton.Click, AddressOf CloseClickedHandler

    End Sub

    'Private Methods

    Private Sub ActivationDateChangedHandler(ByVal sender As Object, ByVal e As EventArgs)

        _options.ActivationDateTime = _uxActivationDate.Value

    End Sub

    ''' <summary>
    ''' Updates the options and then shows or hides the date panel so it matches the new mode.
    ''' </summary>
    Private Sub ActivationModeChangedHandler(ByVal sender As Object, ByVal e As EventArgs)

        Dim box As ComboBox = CType(sender, ComboBox)
        _options.ActivationMode = CType(box.SelectedItem, MWTCD.ActivationMode)

        'Set visibility of controls on panel based on mode selected
        SetDateTimeVisibility(_options.ActivationMode)

    End Sub

    Private Sub BrowseClickedHandler(ByVal sender As Object, ByVal e As EventArgs)

        Dim dialog As New SaveFileDialog
        dialog.Filter = "Delimited File (*.csv)|*.csv"
        ' If the dialog is cancelled, the previous filename is kept.
        If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            _uxFileName.Text = dialog.FileName
        End If

    End Sub

    Private Sub CloseClickedHandler(ByVal sender As Object, ByVal e As EventArgs)

        ' On a form shown with ShowDialog, setting DialogResult closes it. The options have
        ' already been updated in place by the handlers.
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub DeleteClickedHandler(ByVal sender As Object, ByVal e As EventArgs)

        ' DeleteFiles works on the shared port. Its Complete event clears the file list, and its
        ' Done event re-enables the buttons.
        Dim deleter As New DeleteFiles(_port)
        AddHandler deleter.StatusUpdate, AddressOf DeleteStatusUpdateHandler
        AddHandler deleter.Complete, AddressOf DeleteCompleteHandler
        ' Both buttons stay disabled until DownloadDoneHandler runs, so neither a second delete
        ' nor an export can start on the same port while the delete is in progress.
        _uxDeleteFilesButton.Enabled = False
        _uxDownloadFileButton.Enabled = False
        AddHandler deleter.Done, AddressOf DownloadDoneHandler
        deleter.StartDelete()

    End Sub

    'These keep track of thread invoke info for deleting files
    Private Delegate Sub DeleteStatusUpdateDelegate(ByVal message As String)

    ''' <summary>
    ''' This may be raised from a worker thread. Control.Invoke runs the handler again on the UI
    ''' thread and blocks the caller until the label is set.
    ''' </summary>
    Private Sub DeleteStatusUpdateHandler(ByVal message As String)

        If _uxDeleteFilesStatus.InvokeRequired Then
            Dim d As New DeleteStatusUpdateDelegate(AddressOf DeleteStatusUpdateHandler)
            _uxDeleteFilesStatus.Invoke(d, New Object() {message})
        Else
            _uxDeleteFilesStatus.Text = message
        End If

    End Sub

    ''' <summary>
    ''' Runs on the UI thread and resets the list, the labels and options.Files. Clearing Files
    ''' means a later form built from the same options also shows no files.
    ''' </summary>
    Private Sub DeleteCompleteHandler()

        If _uxFilesListBox.InvokeRequired Then
            Dim d As New MethodInvoker(AddressOf DeleteCompleteHandler)
            _uxFilesListBox.Invoke(d)
        Else
            ClearFileManagement()
            ClearFileLabels()
            _options.Files.Clear()
        End If

    End Sub

    Private Sub DownloadClickedHandler(ByVal sender As Object, ByVal e As EventArgs)

        ' Exits when nothing is selected. The selected item is otherwise expected to be a
        ' FileHeader, not the "No Files" placeholder.
        If _uxFilesListBox.SelectedItem Is Nothing Then Exit Sub
        Dim header As MWTCD.FileHeader = CType(_uxFilesListBox.SelectedItem, MWTCD.FileHeader)
        Dim selectedDelimiter As Delimiter = CType(_uxDelimiterComboBox.SelectedItem, Delimiter)
        Dim filename As String = _uxFileName.Text

        ' The filename is taken as typed, without checks. The exporter's own status messages
        ' report progress and outcome.
        Dim exporter As New ExportFile(header, filename, selectedDelimiter)
        AddHandler exporter.StatusUpdate, AddressOf DownloadStatusUpdateHandler
        ' Both buttons stay disabled until DownloadDoneHandler runs, so neither a second export
        ' nor a delete can start on the same port while one is still in progress.
        _uxDownloadFileButton.Enabled = False
        _uxDeleteFilesButton.Enabled = False
        AddHandler exporter.Done, AddressOf DownloadDoneHandler
        exporter.StartExport(_port)

    End Sub

    'These keep track of thread invoke info for downloading data
    Private Delegate Sub DownloadStatusUpdateDelegate(ByVal message As String)

    Private Sub DownloadStatusUpdateHandler(ByVal message As String)

        If _uxDownloadFileStatus.InvokeRequired Then
            Dim d As New DownloadStatusUpdateDelegate(AddressOf DownloadStatusUpdateHandler)
            _uxDownloadFileStatus.Invoke(d, New Object() {message})
        Else
            _uxDownloadFileStatus.Text = message
        End If

    End Sub

    ''' <summary>
    ''' Shared by export and delete completion. It re-enables both buttons on the UI thread, using
    ''' Invoke when it is called from another thread.
    ''' </summary>
    Private Sub DownloadDoneHandler()

        If _uxDownloadFileButton.InvokeRequired Then
            Dim d As New MethodInvoker(AddressOf DownloadDoneHandler)
            _uxDownloadFileButton.Invoke(d)
        Else
            _uxDownloadFileButton.Enabled = True
            _uxDeleteFilesButton.Enabled = True
        End If

    End Sub

    Private Sub LoggingStyleChangedHandler(ByVal sender As Object, ByVal e As EventArgs)

        Dim box As ComboBox = CType(sender, ComboBox)
        Dim style As LoggingStyle = CType(box.SelectedItem, LoggingStyle)
        ' The ByRef parameters copy the chosen style's two flags back into the options object.
        style.SetBools(_options.WirelessEnabled, _options.LoggingEnabled)

    End Sub

    Private Sub FileChangedHandler(ByVal sender As Object, ByVal e As EventArgs)

        Dim box As ListBox = CType(sender, ListBox)
        ' Assumes the selected item is a FileHeader.
        Dim header As MWTCD.FileHeader = CType(box.SelectedItem, MWTCD.FileHeader)
        FillFileLabels(header)

    End Sub

    Private Sub IncludeAmbientChangedHandler(ByVal sender As Object, ByVal e As EventArgs)

        Dim box As CheckBox = CType(sender, CheckBox)
        If box.Checked Then
            _options.RecordStyle = MWTCD.RecordStyle.ProcessAndAmbient
        Else
            _options.RecordStyle = MWTCD.RecordStyle.ProcessOnly
        End If

    End Sub

    Private Sub RecordStyleChangedHandler(ByVal sender As Object, ByVal e As EventArgs)

        Dim box As ComboBox = CType(sender, ComboBox)
        _options.RecordStyle = CType(box.SelectedItem, MWTCD.RecordStyle)

    End Sub

    Private Sub UnitsChangedHandler(ByVal sender As Object, ByVal e As EventArgs)

        Dim box As ComboBox = CType(sender, ComboBox)
        _options.LoggingUnits = CType(box.SelectedItem, MWTCD.Units)

    End Sub

    Private Sub ClearFileLabels()

        _uxIdLabel.Text = ""
        _uxStartTimeLabel.Text = ""
        _uxIntervalLabel.Text = ""
        _uxNumRecordsLabel.Text = ""
        _uxMemoryUsedLabel.Text = ""
        _uxUnitsLabel.Text = ""
        _uxIncludesAmbientLabel.Text = ""
        _uxTcTypeLabel.Text = ""
        _uxRfAddressLabel.Text = ""
        _uxBatteryVoltageLabel.Text = ""

    End Sub

    Private Sub ClearFileManagement()

        _uxFilesListBox.Items.Clear()
        _uxFilesListBox.Items.Add("No Files")
        _uxTotalFreeLabel.Text = "100.0 %"
        _uxFileManagementGroupBox.Enabled = False

    End Sub

    Private Sub FillFileLabels(ByVal header As MWTCD.FileHeader)

        _uxIdLabel.Text = header.Id.ToString
        _uxStartTimeLabel.Text = header.StartTime.ToString
        ' Only values above 1 get the plural. So 5 reads "5 seconds" and 0 or 1 reads "second".
        _uxIntervalLabel.Text = header.Interval.ToString + IIf(header.Interval > 1, " seconds", " second")
        _uxNumRecordsLabel.Text = header.RecordCount
        ' Used bytes as a share of the device's usable bytes. For example, 2048 of 65536 gives
        ' 0.03125, then 3.125 after multiplying by 100, shown as "3.1 %".
        Dim percentUsed As Decimal = Decimal.Divide(CDec(header.BytesUsed), CDec(_options.TotalUsableBytes))
        percentUsed = Decimal.Multiply(percentUsed, 100)
        _uxMemoryUsedLabel.Text = percentUsed.ToString("0.0") & " %"
        _uxUnitsLabel.Text = header.LoggingUnits.ToString
        _uxIncludesAmbientLabel.Text = header.RecordStyle.ToString
        _uxTcTypeLabel.Text = header.TcType
        _uxRfAddressLabel.Text = header.RfAddress
        _uxBatteryVoltageLabel.Text = header.BatteryVoltsDisplay & " V"

    End Sub

    Private Sub SetDateTimeVisibility(ByVal mode As MWTCD.ActivationMode)

        ' Uses a reference comparison, which matches only when mode is the same StartOnDateTime
        ' instance.
        _uxActivationDateTimePanel.Visible = (mode Is MWTCD.ActivationMode.StartOnDateTime)

    End Sub

    ''' <summary>
    ''' Each display option is a single shared instance, so combo box selection by reference matches
    ''' these fields directly.
    ''' </summary>
    Private Class LoggingStyle
        Private _description As String
        Private _wirelessEnabled As Boolean
        Private _loggingEnabled As Boolean
        Friend Shared WirelessOnly As New LoggingStyle("Wireless only", True, False)
        Friend Shared DataLoggingOnly As New LoggingStyle("Recording only", False, True)
        Friend Shared WirelessAndDataLogging As New LoggingStyle("Wireless & Recording", True, True)

        Private Sub New(ByVal description As String, ByVal wirelessEnabled As Boolean, ByVal loggingEnabled As Boolean)

            _description = description
            _wirelessEnabled = wirelessEnabled
            _loggingEnabled = loggingEnabled

        End Sub

        ''' <summary>
        ''' Logging takes priority over wireless in this mapping. Both flags set gives "Wireless
        ''' &amp; Recording", logging alone gives "Recording only", and anything else, including
        ''' both false, gives "Wireless only".
        ''' </summary>
        Friend Shared Function BoolsToLoggingStyle(ByVal wirelessEnabled As Boolean, ByVal loggingEnabled As Boolean) As LoggingStyle

            If wirelessEnabled And loggingEnabled Then Return WirelessAndDataLogging
            If loggingEnabled Then Return DataLoggingOnly
            Return WirelessOnly

        End Function

        ''' <summary>
        ''' The combo box shows this text for each item.
        ''' </summary>
        Public Overrides Function ToString() As String

            Return _description

        End Function

        ''' <summary>
        ''' Writes this style's flags into the caller's variables through ByRef, the reverse of
        ''' BoolsToLoggingStyle.
        ''' </summary>
        Friend Sub SetBools(ByRef wirelessEnabled As Boolean, ByRef loggingEnabled As Boolean)

            wirelessEnabled = _wirelessEnabled
            loggingEnabled = _loggingEnabled

        End Sub
    End Class

End Class
