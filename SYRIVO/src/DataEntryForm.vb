''' <summary>
''' Page numbers of data-entry forms that the T4ARCA slip names when it writes to a page
''' (UControlByElmName) or asks for its summary form (OpenFormRequest). Both are the form's first page.
''' </summary>
Public Enum DataEntryForm
    TAX_RETURN_SETUP = 1
    T4A_SUMMARY = 1
End Enum
