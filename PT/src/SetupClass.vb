Imports Common.Globals
Imports Common.RatesConstants

Public Class SetupClass

    ''' <summary>
    ''' Settings of this build that only the start sets: the application family, whether the trust
    ''' schedules are offered, the production stage and the registry key of the recent-file list.
    ''' </summary>
    Public Shared ThisApplication As String
    Public Shared T3SchedulesAvailable As Boolean
    Public Shared IsInitialProduction12 As Boolean
    Public Shared IsFinalProduction As Boolean
    Public Shared MRUListKey As String

    ' ************************************************************
    Public Shared Sub SetupApp()
        ' Years and suffixes move together: ThisYear 2014 pairs with T14N and LastYear 2013 with
        ' T13N.
        ThisApplication = "TRUST"

        ' * This is the new flag var coded to replace booked RL flag.
        T3SchedulesAvailable = True

        'set this var to true and will display the spare report forms
        ' in slip selection.
        SpareFormsOn = True

        '**************************************************************************
        ' Set up Constants
        ' Initial Production
        IsInitialProduction = True
        IsInitialProduction12 = False

        IsPreProduction = False


        IsFinalProduction = False

        DBExt = "T14N"
        DBExtLastYear = "T13N"
        YearBeforeLastYear = "2012"
        LastYear = "2013"
        ThisYear = "2014"

        ' These VB6 suffixes do not follow the current years.
        DBExtVB6 = "T09"
        DBExtLastYearVB6 = "T08"

        MRUListKey = "MruList"
        ' The year's rates (CPP, QPP, EI, PPIP, gross-ups), which the slips, summaries and
        ' adjustments divide and multiply by.
        SetDefaultRates()
    End Sub

End Class
