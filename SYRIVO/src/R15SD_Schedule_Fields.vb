''' <summary>
''' Header field values for the one R15SD (Quebec partnership Schedule D) record of a company: lines 312 to 390.
''' The grid rows live in R15SDGB.
''' </summary>
Public Class R15SD_Schedule_Fields : Inherits Crud

    ''' <summary>
    ''' CompanyNumber and _Overrides are the only text fields. InitFields clears both to an empty
    ''' string, while R15SD_ID keeps its value.
    ''' </summary>
    Public Property CompanyNumber() As String
    Public Property R15SD_ID() As Integer
    Public Property _Overrides() As String
    Public Property _Amended() As Boolean
    ''' <summary>
    ''' Each line amount is a Decimal, so cents are held exactly. Only the line numbers listed here
    ''' have a field, so the numbering has gaps.
    ''' </summary>
    Public Property _Line312() As Decimal
    Public Property _Line315() As Decimal
    Public Property _Line317() As Decimal
    Public Property _Line318() As Decimal
    Public Property _Line319() As Decimal
    Public Property _Line323() As Decimal
    Public Property _Line324() As Decimal
    Public Property _Line325() As Decimal
    Public Property _Line330() As Decimal
    Public Property _Line331() As Decimal
    Public Property _Line333() As Decimal
    Public Property _Line335() As Decimal
    Public Property _Line336() As Decimal
    Public Property _Line337() As Decimal
    Public Property _Line338() As Decimal
    Public Property _Line339() As Decimal
    Public Property _Line340() As Decimal
    Public Property _Line342() As Decimal
    Public Property _Line348() As Decimal
    Public Property _Line349() As Decimal
    Public Property _Line350() As Decimal
    Public Property _Line351() As Decimal
    Public Property _Line352() As Decimal
    Public Property _Line353A() As Decimal
    Public Property _Line353B() As Decimal
    Public Property _Line354() As Decimal
    Public Property _Line355() As Decimal
    Public Property _Line357() As Decimal
    Public Property _Line359() As Decimal
    Public Property _Line360() As Decimal
    Public Property _Line371() As Decimal
    Public Property _Line372() As Decimal
    Public Property _Line373() As Decimal
    Public Property _Line374() As Decimal
    Public Property _Line379() As Decimal
    Public Property _Line380() As Decimal
    Public Property _Line381() As Decimal
    Public Property _Line382() As Decimal
    Public Property _Line383() As Decimal
    Public Property _Line388() As Decimal
    Public Property _Line390() As Decimal

    ''' <summary>
    ''' Sets the texts to "", the amounts to 0 and clears the amended flag. R15SD_ID is left as it
    ''' was.
    ''' </summary>
    Friend Sub InitFields()
        ' A reused object keeps its old values until this runs. Any line property added to the
        ' class must also be zeroed here, or it carries its previous amount across a reset.
        CompanyNumber = ""
        _Overrides = ""
        _Amended = False
        ' The amounts are reset in the same order in which they are declared, which makes a
        ' missing line easy to spot.
        _Line312 = 0
        _Line315 = 0
        _Line317 = 0
        _Line318 = 0
        _Line319 = 0
        _Line323 = 0
        _Line324 = 0
        _Line325 = 0
        _Line330 = 0
        _Line331 = 0
        _Line333 = 0
        _Line335 = 0
        _Line336 = 0
        _Line337 = 0
        _Line338 = 0
        _Line339 = 0
        _Line340 = 0
        _Line342 = 0
        _Line348 = 0
        _Line349 = 0
        _Line350 = 0
        _Line351 = 0
        _Line352 = 0
        _Line353A = 0
        _Line353B = 0
        _Line354 = 0
        _Line355 = 0
        _Line357 = 0
        _Line359 = 0
        _Line360 = 0
        _Line371 = 0
        _Line372 = 0
        _Line373 = 0
        _Line374 = 0
        _Line379 = 0
        _Line380 = 0
        _Line381 = 0
        _Line382 = 0
        _Line383 = 0
        _Line388 = 0
        _Line390 = 0
    End Sub
End Class
