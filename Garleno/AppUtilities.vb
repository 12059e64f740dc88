''' <summary>
''' Holds state and helpers shared across the program: the current AppState, the reader dictionary
''' and the reader it selects, data-folder paths, version strings, image-format descriptions,
''' thread-safe logging and conversions of database values. Both reader properties look up
''' _readersByKey with My.Settings.ReaderKey, so the setting and the dictionary must agree before
''' either returns a device. Most helpers catch their own exceptions, pass them to LogException with
''' a location code under ModuleCode, and return Nothing instead of throwing. The log methods read
''' ProgramState and stay silent once it is Closing, so setting that state first mutes logging
''' during shutdown.
''' </summary>
Module AppUtilities

#Region "Variables"
    ''' <summary>
    ''' Location codes passed to LogException in this module start with this code, as "23.1".
    ''' </summary>
    Private Const ModuleCode As String = "23"

    Friend ReaderInstance As LicenseChecker

#End Region

#Region "Enums and Controls"

    Friend Enum AppState As Integer
        LicenseChecking
        Loading
        Ready
        ScanningPIDs
        ScanningPIDsPause
        ScanningPIDsDataLog
        ScanningPIDsDataLogPause
        QuarterMile
        Dyno
        ReaderConnecting
        ReaderDisconnecting
        Closing
        O2SensorTesting
    End Enum

    Friend Property ProgramState() As AppState = AppState.Loading

    Friend Enum ErrorReportMode
        ExceptionOnly
        Detailed
        None
    End Enum

    Friend Property LogLevelState() As ErrorReportMode = ErrorReportMode.ExceptionOnly

    ''' <summary>
    ''' Readers keyed by the string stored in My.Settings.ReaderKey; USBReader and ActiveReader both
    ''' select from it with that key.
    ''' </summary>
    Friend _readersByKey As New Dictionary(Of String, ObdDevice)

    Friend ReadOnly Property USBReader() As ObdDevice
        Get
            Try
                ' TypeOf Nothing Is ObdDevice is False, so besides needing a non-empty key present
                ' in the dictionary, this also turns a stored Nothing entry into Nothing. If
                ' ReaderKey itself is Nothing, .Length throws and the Catch logs it with a message
                ' box.
                If My.Settings.ReaderKey.Length > 0 AndAlso _readersByKey.ContainsKey(My.Settings.ReaderKey) _
                    AndAlso TypeOf (_readersByKey.Item(My.Settings.ReaderKey)) Is ObdDevice Then
                    Return CType(_readersByKey.Item(My.Settings.ReaderKey), ObdDevice)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                LogException(ex, "23.1", True)
                Return Nothing
            End Try
        End Get
    End Property

    Friend ReadOnly Property ActiveReader() As ObdDevice
        Get
            Try
                ' Unlike USBReader there is no type test, so whatever the key maps to, including
                ' Nothing, is returned as is.
                If My.Settings.ReaderKey.Length > 0 AndAlso _readersByKey.ContainsKey(My.Settings.ReaderKey) Then
                    Return _readersByKey.Item(My.Settings.ReaderKey)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                LogException(ex, "23.2", True)
                Return Nothing
            End Try
        End Get
    End Property

#End Region

#Region "Constants"

    Friend Const DataLogsFolder As String = "DataLogs"
    Friend Const SnapShotsFolder As String = "SnapShots"
    Friend Const StylesFolder As String = "Styles"
    Friend Const TemplatesFolder As String = "Templates"
    Friend Const VehicleInfoFolder As String = "VehicleInfo"

    Friend Const DmdFileExtension As String = ".dmd"
    Friend Const CsvFileExtension As String = ".csv"
    Friend Const XmlFileExtension As String = ".xml"
    Friend Const IslFileExtension As String = ".isl"
    Friend Const DmtFileExtension As String = ".dmt"
    Friend Const DmvFileExtension As String = ".dmv"

    ''' <summary>
    ''' Builds a file dialog filter entry: "Portable Network Graphics" and ".png" give "Portable
    ''' Network Graphics (.png)|*.png".
    ''' </summary>
    Friend Const FileFilterFormat As String = "{0} ({1})|*{1}"
    Friend Const ChartControlName As String = "ucChart"
    Friend Const GaugeControlName As String = "ucGauge"
    Friend Const ControlMargin As Integer = 20
    Friend Const ControlPadding As Integer = 20

#End Region

#Region "Application Info"

    ''' <summary>
    ''' Builds a path under the application folder, creating theSubDir if it is missing;
    ''' GetDataPath(DataLogsFolder, "run.csv") gives &lt;app folder&gt;\DataLogs\run.csv, and with
    ''' no arguments it returns the folder itself. Only the subfolder is created, never the file.
    ''' </summary>
    Friend Function GetDataPath(Optional ByVal theSubDir As String = "", _
                                Optional ByVal theFileName As String = "") As String
        Dim theDir As String

        Try
            theDir = My.Application.Info.DirectoryPath
            If theSubDir IsNot String.Empty AndAlso theSubDir.Length > 0 Then
                theDir = System.IO.Path.Combine(theDir, theSubDir)
                If Not System.IO.Directory.Exists(theDir) Then System.IO.Directory.CreateDirectory(theDir)
            End If
            ' In VB, Nothing compares equal to String.Empty, so a Nothing file name is skipped
            ' too.
            If theFileName <> String.Empty Then theDir = System.IO.Path.Combine(theDir, theFileName)
            Return theDir
        Catch ex As Exception
            LogException(ex, "23.3", True)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Text is split on $ when it holds one, otherwise on spaces, and each part is read as base 16.
    ''' The array has one slot per part, and a blank part leaves its slot at 0, so "$12$34" gives
    ''' three bytes: 0, &amp;H12, &amp;H34. A part that is not valid hex makes Convert.ToByte throw,
    ''' which is logged with a message and gives Nothing.
    ''' </summary>
    Friend Function ParseHexString(ByVal hexString As String) As Byte()
        Dim theParts() As String
        Dim theBytes() As Byte
        Dim i As Integer

        Try
            If hexString.IndexOf("$") > -1 Then
                theParts = hexString.Split("$"c)
            Else
                theParts = hexString.Split(" "c)
            End If
            If theParts.Length > 0 Then
                ReDim theBytes(theParts.GetUpperBound(0))
                For i = 0 To theParts.GetUpperBound(0)
                    If theParts(i).Trim.Length > 0 Then
                        theBytes(i) = Convert.ToByte(theParts(i).Trim, 16)
                    End If
                Next
                Return theBytes
            End If
            Return Nothing
        Catch ex As Exception
            LogException(ex, "23.4", True)
            Return Nothing
        End Try
    End Function

    Friend Function GetVersionLong() As String
        If My.Application.Info.Version.Build = 0 Then
            Return String.Format("Version {0}.{1:00} Beta Rev.{2}", My.Application.Info.Version.Major, _
                                 My.Application.Info.Version.Minor, My.Application.Info.Version.Revision)
        End If
        Return String.Format("Version {0}.{1:00}.{2}.{3}", My.Application.Info.Version.Major, _
                             My.Application.Info.Version.Minor, My.Application.Info.Version.Build, _
                             My.Application.Info.Version.Revision)
    End Function

    Friend Function GetVersionShort() As String
        If My.Application.Info.Version.Build = 0 Then
            Return String.Format("Version {0}.{1:00} Beta", My.Application.Info.Version.Major, _
                                 My.Application.Info.Version.Minor)
        End If
        Return String.Format("Version {0}.{1:00}", My.Application.Info.Version.Major, _
                             My.Application.Info.Version.Minor)
    End Function

    Friend Function GetWindowTitle() As String
        If My.Application.Info.Version.Build = 0 Then
            Return "Garleno V - Beta Rev." & My.Application.Info.Version.Revision
        End If
        Return "Garleno V"
    End Function

    Friend ReadOnly Property FileFilterDictionary() As Dictionary(Of String, String)
        Get
            LoadFileFilter()
            Return ImageExtensionDictionary
        End Get
    End Property

    ''' <summary>
    ''' Accepts an extension with or without its dot: ".png" gives "Portable Network Graphics". Keys
    ''' are lower case and the dictionary compares case-sensitively, so ".PNG" or an unlisted ".jpg"
    ''' returns the bare extension.
    ''' </summary>
    Friend ReadOnly Property GetExtensionDescription(ByVal ext As String) As String
        Get
            If ext.StartsWith(".") Then
                ext = ext.Substring(1)
            End If
            LoadFileFilter()
            If ImageExtensionDictionary.ContainsKey(ext) Then
                Return ImageExtensionDictionary(ext)
            End If
            Return ext
        End Get
    End Property

    Private ImageExtensionDictionary As Dictionary(Of String, String)

    Private Sub LoadFileFilter()
        If ImageExtensionDictionary Is Nothing Then
            ImageExtensionDictionary = New Dictionary(Of String, String)
            With ImageExtensionDictionary
                .Add("bmp", "Bitmap")
                .Add("emf", "Enhanced Metafile")
                .Add("gif", "Graphics Interchange Format")
                .Add("jpeg", "Joint Photographic Experts Group")
                .Add("png", "Portable Network Graphics")
                .Add("tiff", "Tagged Image File Format")
            End With
        End If
    End Sub

#End Region

#Region "Log Methods"

    ''' <summary>
    ''' One writer is shared by both log methods, and each write is wrapped in SyncLock on it so
    ''' entries from several threads do not interleave.
    ''' </summary>
    Friend LogWriter As New FileLogger("GarlenoLog.txt")
    Friend TraceEnabled As Boolean = False

    Friend Sub LogException(ByVal ex As Exception, _
                            ByVal location As String, _
                            Optional ByVal showMessage As Boolean = False)
        ' ThreadAbortException is raised when a thread is aborted, and it is never logged.
        If ProgramState <> AppState.Closing AndAlso Not (TypeOf (ex) Is System.Threading.ThreadAbortException) Then
            SyncLock LogWriter
                LogWriter.WriteException(ex, location)
            End SyncLock
            ' The dialog opens after the lock is released, so while it stays open other threads
            ' can still log.
            If showMessage = True Then
                StandardMessageDialog.ShowException(ex, location, Nothing)
            End If
        End If
    End Sub

    Friend Sub LogMessage(ByVal message As String, _
                          ByVal location As String, _
                          Optional ByVal showMessage As Boolean = False)
        ' Empty messages are dropped; a Nothing message throws here because .Length is read
        ' directly.
        If ProgramState <> AppState.Closing AndAlso message.Length > 0 Then
            SyncLock LogWriter
                LogWriter.WriteEntry(message, location)
            End SyncLock
            If showMessage = True Then
                StandardMessageDialog.ShowMessage(message, location, Nothing)
            End If
        End If
    End Sub

#End Region

#Region "DB Query Value Type Controls"

    ''' <summary>
    ''' With emptyStringCheck set, a string of only spaces also returns defaultValue; values of
    ''' other types go through ToString.
    ''' </summary>
    Friend Function ToStringOrDefault(ByVal theValue As Object, _
                         ByVal defaultValue As String, _
                         Optional ByVal emptyStringCheck As Boolean = False) As String

        If TypeOf (theValue) Is DBNull Or theValue Is Nothing Then Return defaultValue
        If emptyStringCheck = True AndAlso theValue.GetType Is GetType(String) AndAlso CStr(theValue).Trim.Length = 0 Then
            Return defaultValue
        Else
            Return theValue.ToString
        End If

    End Function

    Friend Function ToIntOrDefault(ByVal theValue As Object, _
                          ByVal defaultValue As Integer) As Integer
        ' OrElse skips CStr for DBNull, which CStr cannot convert, and CStr(Nothing) is "", so
        ' Nothing also returns defaultValue. CInt rounds halves to even ("2.5" gives 2), and text
        ' that is not a number makes it throw, uncaught here.
        If TypeOf (theValue) Is DBNull OrElse CStr(theValue) = "" Then
            Return defaultValue
        Else
            Return CInt(theValue)
        End If
    End Function

    Friend Function ToDecimalOrDefault(ByVal theValue As Object, _
                          ByVal defaultValue As Decimal) As Decimal
        If TypeOf (theValue) Is DBNull OrElse CStr(theValue) = "" Then
            Return defaultValue
        Else
            Return CDec(theValue)
        End If
    End Function

    Friend Function ToDateOrDefault(ByVal theValue As Object, _
                       ByVal defaultValue As Date) As Date
        ' CDate parses text with the current culture, so the same string can give different dates
        ' on differently configured machines.
        If TypeOf (theValue) Is DBNull OrElse CStr(theValue) = "" Then
            Return defaultValue
        Else
            Return CDate(theValue)
        End If
    End Function

    Friend Function NullIfDbNull(ByVal theValue As Object, _
                        ByVal defaultValue As Object) As Object
        If TypeOf (theValue) Is DBNull Then
            Return defaultValue
        Else
            Return theValue
        End If
    End Function

    Friend Function ToBoolOrDefault(ByVal theValue As Object, _
                         ByVal defaultValue As Boolean) As Boolean
        ' CBool accepts "True"/"False" text and numbers, where 0 is False and any other number is
        ' True; other text throws.
        If TypeOf (theValue) Is DBNull OrElse CStr(theValue) = "" Then
            Return defaultValue
        Else
            Return CBool(theValue)
        End If
    End Function

#End Region

End Module
