' Converts channel configuration files in the 1.5, 1.6 and 1.7 formats into the current in-memory
' layout. Each upgrade function reads the old record arrays from a file number the caller has
' already opened, then closes it. It copies the original file to a versioned backup, tells the
' user, fills the shared TD and ChartDS arrays field by field, and calls SaveCCFile. Fields the
' old format lacks get fixed defaults. The 1.5 and 1.6 paths copy 48 channels and pass indices 48
' to 95 to FillDefaultDS, while the 1.7 path copies 96.
Namespace TCCentral
Module modCCFUpgrade


    ''' <summary>
    ''' Returns CCF_INVALID_FORMAT if either array cannot be read and CCF_NO_ERROR otherwise. With
    ''' no As clause the result is typed Object. BackFile is ByRef, so the caller gets back the
    ''' backup path that was written.
    ''' </summary>
    Public Function UpgradeCCF1_5(ByVal FileNumIn As Integer, ByRef FileName As String, ByRef BackFile As String)

        ' An upper bound of 48 gives 49 elements, and FileGet fills one record per element, so the
        ' bound decides how much of the file is consumed.
        Dim TCD(48) As TCdata_1_5
        Dim ChartD(48) As ChartData_1_5
        Dim s As String
        Dim J As Integer

        ' The process array is read before the chart array because that is their order in the
        ' file. Any failure closes the handle and returns before a backup is made or TD and
        ' ChartDS are touched.
        Try
            FileGet(FileNumIn, TCD)
            FileGet(FileNumIn, ChartD)
            FileClose(FileNumIn)
        Catch ex As Exception
            FileClose(FileNumIn)
            Return CCF_INVALID_FORMAT
        End Try

        BackFile = My.Settings.CCFileName
        ' For example, CCFileName "Channels.ccf" yields the substring ".ccf", which is replaced to
        ' give "Channels(1.5).ccf". The substring starts at the first dot, so "a.b.ccf" becomes
        ' "a(1.5).ccf". A name with no dot just gets the suffix appended.
        If BackFile.Contains(".") Then
            BackFile = BackFile.Replace(BackFile.Substring(BackFile.IndexOf(".")), "(1.5).ccf")
        Else
            BackFile = BackFile & "(1.5).ccf"
        End If
        BackFile = System.IO.Path.Combine(My.Settings.CCPath, BackFile)
        ' The copy is taken after the handle is closed and before SaveCCFile runs, so the backup
        ' keeps the pre-upgrade contents.
        FileCopy(FileName, BackFile)

        s = "A channel configuration file '" & FileName & "'," & vbCrLf & _
        "has been found, which is in a format from a previous version of TC Central." & vbCrLf & _
        "Your file will be converted to the new format, and a backup of your old file will be saved as:" & vbCrLf & _
        BackFile & "'."
        ' The message box is modal, so conversion waits until the user dismisses the notice.
        MsgBox(s, MsgBoxStyle.Information, "Channel Configuration")


        ' Only indices 0 to 47 are copied, so entry 48 of the read arrays is not transferred.
        For J = 0 To 47

            TD(J).Addr = TCD(J).Addr
            TD(J).Descr = TCD(J).Descr
            TD(J).Units = TCD(J).Units
            TD(J).Hide = TCD(J).Hide
            TD(J).Alarm = TCD(J).Alarm
            TD(J).Offset = TCD(J).Offset
            TD(J).dto = TCD(J).dto
            TD(J).UnitConvert = TCD(J).UnitConvert
            ' The 1.5 record has no field for anything from here down, so each value gets a fixed
            ' default: the first signal source, empty unit selections and a 0 to 1000 scale. The @
            ' suffix makes these Decimal literals.
            TD(J).cboSourceIdx = 0
            TD(J).SigSource = "V0 (0-1V)"
            TD(J).cboUnitIndex = 0
            TD(J).SelectUnits = ""
            TD(J).CustomUnits = ""
            TD(J).chkCustomUnits = False
            TD(J).strCF = "°F"
            TD(J).ScaleLow = 0@
            TD(J).ScaleHigh = 1000@
            TD(J).sm = 1@
            TD(J).sb = 0@
            TD(J).ScaleDPlaces = 0@
            TD(J).XferScientific = False
            TD(J).XferDPlaces = 6@
            ' Unit fields hold the enum member's name string, not its numeric value.
            TD(J).ProcessUnits = Wireless.Units.None.ToString
            TD(J).AmbientUnits = Wireless.Units.None.ToString

            ChartDS(J).ProcColor = ChartD(J).ProcColor
            ChartDS(J).AmbColor = ChartD(J).AmbColor
            ChartDS(J).Visible = ChartD(J).Visible
            ChartDS(J).Ambient = ChartD(J).Ambient
            ChartDS(J).Enabled = ChartD(J).Enabled
            ' Chart entries keep the five 1.5 fields, put both traces on the left axis and clear
            ' the logging units.
            ChartDS(J).PlotProcLeftAxis = True
            ChartDS(J).PlotAmbLeftAxis = True
            ChartDS(J).LoggingProcessUnits = Wireless.Units.None.ToString
            ChartDS(J).LoggingAmbientUnits = Wireless.Units.None.ToString
        Next

        ' Called with 48 and 95, the index range that the loop above leaves unset.
        FillDefaultDS(48, 95)
        SaveCCFile()

        Return CCF_NO_ERROR

    End Function


    ''' <summary>
    ''' Follows the same flow as UpgradeCCF1_5. Because TCdata_1_6 carries the source,
    ''' unit-selection and scaling fields, only the four unit-name fields are defaulted here.
    ''' </summary>
    Public Function UpgradeCCF1_6(ByVal FileNumIn As Integer, ByRef FileName As String, ByRef BackFile As String)

        Dim TCD1_6(48) As TCdata_1_6
        Dim ChartD(48) As ChartData_1_5
        Dim s As String
        Dim J As Integer

        Try
            FileGet(FileNumIn, TCD1_6)
            FileGet(FileNumIn, ChartD)
            FileClose(FileNumIn)
        Catch ex As Exception
            FileClose(FileNumIn)
            Return CCF_INVALID_FORMAT
        End Try

        BackFile = My.Settings.CCFileName
        If BackFile.Contains(".") Then
            BackFile = BackFile.Replace(BackFile.Substring(BackFile.IndexOf(".")), "(1.6).ccf")
        Else
            BackFile = BackFile & "(1.6).ccf"
        End If
        BackFile = System.IO.Path.Combine(My.Settings.CCPath, BackFile)
        FileCopy(FileName, BackFile)

        s = "A channel configuration file '" & FileName & "'," & vbCrLf & _
        "has been found, which is in a format from a previous version of TC Central." & vbCrLf & _
        "Your file will be converted to the new format, and a backup of your old file will be saved as:" & vbCrLf & _
        BackFile & "'."
        MsgBox(s, MsgBoxStyle.Information, "Channel Configuration")

        For J = 0 To 47

            TD(J).Addr = TCD1_6(J).Addr
            TD(J).Descr = TCD1_6(J).Descr
            TD(J).Units = TCD1_6(J).Units
            TD(J).Hide = TCD1_6(J).Hide
            TD(J).Alarm = TCD1_6(J).Alarm
            TD(J).Offset = TCD1_6(J).Offset
            TD(J).dto = TCD1_6(J).dto
            TD(J).UnitConvert = TCD1_6(J).UnitConvert
            TD(J).cboSourceIdx = TCD1_6(J).cboSourceIdx
            TD(J).SigSource = TCD1_6(J).SigSource
            TD(J).cboUnitIndex = TCD1_6(J).cboUnitIndex
            TD(J).SelectUnits = TCD1_6(J).SelectUnits
            TD(J).CustomUnits = TCD1_6(J).CustomUnits
            TD(J).chkCustomUnits = TCD1_6(J).chkCustomUnits
            TD(J).strCF = TCD1_6(J).strCF
            TD(J).ScaleLow = TCD1_6(J).ScaleLow
            TD(J).ScaleHigh = TCD1_6(J).ScaleHigh
            TD(J).sm = TCD1_6(J).sm
            TD(J).sb = TCD1_6(J).sb
            TD(J).ScaleDPlaces = TCD1_6(J).ScaleDPlaces
            TD(J).XferScientific = TCD1_6(J).XferScientific
            TD(J).XferDPlaces = TCD1_6(J).XferDPlaces
            ' The 1.6 record lacks process and ambient unit fields, so both fall back to
            ' Units.None.
            TD(J).ProcessUnits = Wireless.Units.None.ToString
            TD(J).AmbientUnits = Wireless.Units.None.ToString

            ChartDS(J).ProcColor = ChartD(J).ProcColor
            ChartDS(J).AmbColor = ChartD(J).AmbColor
            ChartDS(J).Visible = ChartD(J).Visible
            ChartDS(J).Ambient = ChartD(J).Ambient
            ChartDS(J).Enabled = ChartD(J).Enabled
            ChartDS(J).PlotProcLeftAxis = True
            ChartDS(J).PlotAmbLeftAxis = True
            ChartDS(J).LoggingProcessUnits = Wireless.Units.None.ToString
            ChartDS(J).LoggingAmbientUnits = Wireless.Units.None.ToString

        Next

        FillDefaultDS(48, 95)
        SaveCCFile()

        Return CCF_NO_ERROR

    End Function


    ''' <summary>
    ''' Reads 96 records of each array (bound 95) with the same 1.6 record types and copies all of
    ''' them, so FillDefaultDS is not needed.
    ''' </summary>
    Public Function UpgradeCCF1_7(ByVal FileNumIn As Integer, ByRef FileName As String, ByRef BackFile As String)

        Dim TCD1_6(95) As TCdata_1_6
        Dim ChartD(95) As ChartData_1_5
        Dim s As String
        Dim J As Integer

        Try
            FileGet(FileNumIn, TCD1_6)
            FileGet(FileNumIn, ChartD)
            FileClose(FileNumIn)
        Catch ex As Exception
            FileClose(FileNumIn)
            Return CCF_INVALID_FORMAT
        End Try

        BackFile = My.Settings.CCFileName
        If BackFile.Contains(".") Then
            BackFile = BackFile.Replace(BackFile.Substring(BackFile.IndexOf(".")), "(1.7).ccf")
        Else
            BackFile = BackFile & "(1.7).ccf"
        End If
        BackFile = System.IO.Path.Combine(My.Settings.CCPath, BackFile)
        FileCopy(FileName, BackFile)

        s = "A channel configuration file '" & FileName & "'," & vbCrLf & _
        "has been found, which is in a format from a previous version of TC Central." & vbCrLf & _
        "Your file will be converted to the new format, and a backup of your old file will be saved as:" & vbCrLf & _
        BackFile & "'."
        MsgBox(s, MsgBoxStyle.Information, "Channel Configuration")
        ' The loop bound equals the array bound, so every record that was read is transferred.
        For J = 0 To 95

            TD(J).Addr = TCD1_6(J).Addr
            TD(J).Descr = TCD1_6(J).Descr
            TD(J).Units = TCD1_6(J).Units
            TD(J).Hide = TCD1_6(J).Hide
            TD(J).Alarm = TCD1_6(J).Alarm
            TD(J).Offset = TCD1_6(J).Offset
            TD(J).dto = TCD1_6(J).dto
            TD(J).UnitConvert = TCD1_6(J).UnitConvert
            TD(J).cboSourceIdx = TCD1_6(J).cboSourceIdx
            TD(J).SigSource = TCD1_6(J).SigSource
            TD(J).cboUnitIndex = TCD1_6(J).cboUnitIndex
            TD(J).SelectUnits = TCD1_6(J).SelectUnits
            TD(J).CustomUnits = TCD1_6(J).CustomUnits
            TD(J).chkCustomUnits = TCD1_6(J).chkCustomUnits
            TD(J).strCF = TCD1_6(J).strCF
            TD(J).ScaleLow = TCD1_6(J).ScaleLow
            TD(J).ScaleHigh = TCD1_6(J).ScaleHigh
            TD(J).sm = TCD1_6(J).sm
            TD(J).sb = TCD1_6(J).sb
            TD(J).ScaleDPlaces = TCD1_6(J).ScaleDPlaces
            TD(J).XferScientific = TCD1_6(J).XferScientific
            TD(J).XferDPlaces = TCD1_6(J).XferDPlaces
            TD(J).ProcessUnits = Wireless.Units.None.ToString
            TD(J).AmbientUnits = Wireless.Units.None.ToString

            ChartDS(J).ProcColor = ChartD(J).ProcColor
            ChartDS(J).AmbColor = ChartD(J).AmbColor
            ChartDS(J).Visible = ChartD(J).Visible
            ChartDS(J).Ambient = ChartD(J).Ambient
            ChartDS(J).Enabled = ChartD(J).Enabled
            ChartDS(J).PlotProcLeftAxis = True
            ChartDS(J).PlotAmbLeftAxis = True
            ChartDS(J).LoggingProcessUnits = Wireless.Units.None.ToString
            ChartDS(J).LoggingAmbientUnits = Wireless.Units.None.ToString

        Next

        ' Writes the converted TD and ChartDS contents.
        SaveCCFile()

        Return CCF_NO_ERROR

    End Function


End Module
End Namespace
