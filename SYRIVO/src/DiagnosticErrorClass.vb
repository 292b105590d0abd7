''' <summary>
''' The kind of a diagnostic message (DiagnosticElement.WarningType): a critical error or a
''' schema (missing-data) warning.
''' </summary>
Public Enum DiagnosticErrorClass
    Critical
    Schema
End Enum
