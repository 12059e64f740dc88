' Contract for gauge ports: reset to defaults and probe a named port.
Option Strict On
Option Explicit On

Friend Interface IGaugePort

    Sub ResetToDefaults()
    Function ExistsOnPort(ByVal PortName As String, ByVal _OwnerForm As Form, ByVal _DetailedLogging As AppUtilities.ErrorReportMode) As String

End Interface
