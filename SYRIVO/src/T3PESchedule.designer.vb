Imports DT
Imports Common
Imports SYRIVO.T3PE_Schedule_Fields

Partial Public Class T3PESCHEDULE
    Inherits T3PE_Schedule_Fields
#Region "No Fields Tab"
#End Region
End Class
