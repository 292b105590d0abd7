''' <summary>
''' Holds the program's shared settings in one class that cannot be instantiated: release-state
''' flags, notice and message text, year and extension strings, numeric limits and formats, and the
''' payroll and tax rates used in calculations. Const members are fixed at compile time, while
''' Shared fields are meant to be set while the program runs. Each Shared text field is Nothing
''' until SetTextToEnglish or SetTextToFrench copies in the matching language constant. Each rate
''' field is 0 until SetDefaultRates copies in the DEFAULT_ constants or LoadRates reads the Rates
''' section of the system settings. SaveRates writes the rates back under the same keys that
''' LoadRates reads.
''' </summary>
Public NotInheritable Class RatesConstants

    ''' <summary>
    ''' Defaults to False, while IsPreProduction defaults to True. No method in this class reads
    ''' either flag, so what they change lies entirely with callers.
    ''' </summary>
    Public Shared IsInitialProduction As Boolean = False
    ''' <summary>
    ''' IsInitialProduction and IsPreProduction, like the years and extensions below, are Shared so
    ''' that the program's start (PT SetupClass.SetupApp) can set them.
    ''' </summary>
    Public Shared IsPreProduction As Boolean = True
    ''' <summary>
    ''' Unlike the Shared flags around it, this is a Const, so changing it means a rebuild rather
    ''' than an assignment at start-up.
    ''' </summary>
    Public Const SuppressT3Processing As Boolean = False
    ''' <summary>
    ''' The notice is joined with &amp; and vbCrLf inside a Const, so the whole text is built at
    ''' compile time. Each doubled vbCrLf leaves a blank line between paragraphs.
    ''' </summary>
    Public Const InitialProductionBlurb As String = "PLEASE READ THE FOLLOWING NOTICE:" & vbCrLf & vbCrLf & _
        "This Initial Production release of GarneDex eForms is complete with the exception of the following:  " & vbCrLf & _
        "  - XML filing is disabled pending government approval." & vbCrLf & _
        "  - Quebec facsimile forms are disabled pending government approval." & vbCrLf & vbCrLf & _
        "We advise you to use the Final Production Release (available in early January) to produce returns for filing purposes." ' Translated 100411
    ''' <summary>
    ''' French counterpart of the notice above. Nothing in this class picks between the two, so the
    ''' caller chooses by language.
    ''' </summary>
    Public Const InitialProductionBlurbFr As String = "Cette version de production de GarneDex eForms est complète à l'exception des éléments suivants: " & vbCrLf & _
    " - la transmission en format XML est désactivée jusqu'à l'obtention de l'approbation gouvernementale." & vbCrLf & _
    " - les formulaires en fac-similé du Québec sont inactivés jusqu'à l'obtention de l'approbation gouvernementale." & vbCrLf & vbCrLf & _
    "Nous vous conseillons d'utiliser la version finale pour produire les déclarations."
    ''' <summary>
    ''' Ends with two vbCrLf, so any limitations text a caller appends starts after one blank line.
    ''' </summary>
    Public Const PreProductionBlurb As String = "This pre-production version for 2012 has the following limitations:" & vbCrLf & vbCrLf
    Public Const PreProductionBlurbFr As String = "Cette version présérie pour l'année 2012 comporte les restrictions suivantes:" & vbCrLf & vbCrLf
    ''' <summary>
    ''' A heading, a blank line and one paragraph, with no trailing line breaks.
    ''' </summary>
    Public Const PreProductionTooOldBlurb As String = "PLEASE READ THE FOLLOWING NOTICE:" & vbCrLf & vbCrLf & _
    "This Pre-Production release of GarneDex eForms is out of date and should be updated to the newest release of the software. The update can be downloaded from www.eforms-vendor.example. You will not be able to create electronic returns until the software is updated."
    Public Const PreProductionTooOldBlurbFr As String = "Cette version présérie de GarneDex eForms n'est plus à jour. Nous vous recommandons de la remplacer par la plus récente version du logiciel. Vous pouvez télécharger la mise à jour depuis le www.eforms-vendor.example. Vous ne pourrez transmettre de déclaration par voie électronique avant d'avoir procédé à la mise à jour."
    ''' <summary>
    ''' Unlike the pre-production notice above, this one ends with two vbCrLf, so appended text
    ''' starts after a blank line.
    ''' </summary>
    Public Const InitialProductionOldBlurb As String = "PLEASE READ THE FOLLOWING NOTICE:" & vbCrLf & vbCrLf & _
            "This Initial-Production release of GarneDex eForms is out of date and should be updated to the newest release of the software. The update can be downloaded from www.eforms-vendor.example. You will not be able to create electronic returns until the software is updated." & vbCrLf & vbCrLf 'Used only by 2011 VB6 code
    Public Const InitialProductionOLDBlurbFr As String = "Cette version de GarneDex eForms n'est plus à jour. Nous vous recommandons de la remplacer par la plus récente version du logiciel. Vous pouvez télécharger la mise à jour depuis le www.eforms-vendor.example. Vous ne pourrez transmettre de déclaration par voie électronique avant d'avoir procédé à la mise à jour."
    ''' <summary>
    ''' The six versions rise in order from 1 to 6, and the numeric suffix in each name gives that
    ''' sequence.
    ''' </summary>
    Public Const DataBaseVersion1 = "2008.1.2.00"
    Public Const DataBaseVersion2 = "2008.1.2.105"
    Public Const DataBaseVersion3 = "2008.1.3.111"
    Public Const databaseVersion4 = "2009.1.1.115"
    Public Const databaseVersion5 = "2011.1.1.113"
    Public Const databaseVersion6 = "2011.1.3.122" ' 062
    ''' <summary>
    ''' The sections cover positive, negative, zero and a fourth case. For example, 1234.5 gives
    ''' "1,234.50", -1234.5 gives "(1,234.50)" and 0 gives "0.00".
    ''' </summary>
    Public Const CurrencyFormat As String = "#,##0.00;(#,##0.00);0.00;0.00"
    ''' <summary>
    ''' Same layout with four decimals: -2.5 gives "(2.5000)" and 1234.56789 rounds to "1,234.5679".
    ''' </summary>
    Public Const CurrencyFormat4 As String = "#,##0.0000;(#,##0.0000);0.0000;0.0000"
    ''' <summary>
    ''' Only the last position is a zero placeholder, so 0 prints "0" and 12345.6 rounds to "12346".
    ''' Longer values still show every digit, with no thousands separator and no decimals.
    ''' </summary>
    Public Const IntegerFormat As String = "####0"
    Public Const LenGBText3 = 65
    ''' <summary>
    ''' These are fixed starting serial values, so changing one needs a rebuild. StartR17Serial and
    ''' StartR18Serial share the same start.
    ''' </summary>
    Public Const StartR1Serial = 94500001
    Public Const StartR2Serial = 92600001
    Public Const StartR3Serial = 62245501
    Public Const StartR8Serial = 1462111
    Public Const StartR15Serial = 60200001
    Public Const StartR16Serial = 1
    Public Const StartR17Serial = 99900001
    Public Const StartR18Serial = 99900001
    Public Const StartR25Serial = 11066001
    ''' <summary>
    ''' The authorization numbers are quoted strings, so leading zeros survive; "034" held as a
    ''' number would print as 34.
    ''' </summary>
    Public Const RL1AuthNumber = "034"
    Public Const RL2AuthNumber = "011"
    Public Const RL3AuthNumber = "009"
    Public Const RL8AuthNumber = "003"
    Public Const RL15AuthNumber = "001"
    Public Const RL16AuthNumber = "006"
    Public Const RL18AuthNumber = "005"
    Public Const RL25AuthNumber = "001"
    ''' <summary>
    ''' The facsimile numbers are a separate set. RL15 and RL16 share "012" here, although their
    ''' plain numbers above differ.
    ''' </summary>
    Public Const RL1FacAuthNumber = "092"
    Public Const RL2FacAuthNumber = "044"
    Public Const RL3FacAuthNumber = "042"
    Public Const RL15FacAuthNumber = "012"
    Public Const RL16FacAuthNumber = "012"
    Public Const RL25FacAuthNumber = "010"
    ''' <summary>
    ''' These are Shared rather than Const, so they can be reassigned at run time. Each current
    ''' extension sits beside the previous year's, and the VB6 pair repeats the same
    ''' current-and-previous pattern.
    ''' </summary>
    Public Shared DBExt As String = "T12N" ' avt8999 text before was written as "N1 & "T12N"" this compiles down just to "NT12N" making it impossible to find the file extension in code.
    Public Shared DBExtLastYear As String = "T11N"
    Public Shared DBExtVB6 As String = "T09" 'Used v-noun code in VB6
    Public Shared DBExtLastYearVB6 As String = "T08"
    ''' <summary>
    ''' The years are stored as strings, so they can go straight into file names or text as written.
    ''' The three values are consecutive years.
    ''' </summary>
    Public Shared YearBeforeLastYear As String = "2010"
    Public Shared LastYear As String = "2011"
    Public Shared ThisYear As String = "2012"
    ' Pre-prod forms related
    Public Const RCNumber As String = "RC-07-444"
    ' These rates must be set by the calling program from the data in R40
    Public Shared CPPRate As Decimal
    ''' <summary>
    ''' Each rate field here starts at the default 0 for Decimal or Double until LoadRates or
    ''' SetDefaultRates assigns it. Any calculation that runs before one of those calls therefore
    ''' sees zeros.
    ''' </summary>
    Public Shared CPPEarnMax As Decimal
    Public Shared CPPExempt As Decimal
    Public Shared CPPMax As Decimal
    Public Shared QPPRate As Decimal
    Public Shared QPPMax As Decimal
    Public Shared EIRate As Decimal
    Public Shared EIEarnMax As Decimal
    Public Shared EIMax As Decimal
    Public Shared PPIPRate As Decimal
    Public Shared PPIPRateER As Decimal
    Public Shared PPIPEarnMax As Decimal
    Public Shared PPIPMax As Decimal
    Public Shared EIQCRate As Decimal
    Public Shared EIQCMax As Decimal
    Public Shared T5GrossUpE As Decimal
    ''' <summary>
    ''' T5TCFactorE and T5TCFactorR are Double, while every other rate is Decimal. LoadRates
    ''' converts them with CType to Double, SaveRates writes them with CStr, and SetDefaultRates
    ''' widens their Decimal defaults to Double.
    ''' </summary>
    Public Shared T5TCFactorE As Double
    Public Shared R3GrossUpE As Decimal
    Public Shared R3TCFactorE As Decimal
    Public Shared T5GrossUpR As Decimal
    Public Shared T5TCFactorR As Double
    Public Shared R3GrossUpR As Decimal
    Public Shared R3TCFactorR As Decimal
    ''' <summary>
    ''' LoadRates and SaveRates read and write these two under their own keys, R3GrossUpG and
    ''' R3TCFactorG.
    ''' </summary>
    Public Shared R3GrossUpG As Decimal
    Public Shared R3TCFactorG As Decimal
    Public Shared R1CNTLimit As Decimal
    ''' <summary>
    ''' None of LoadRates, SaveRates or SetDefaultRates touches EIRateEffective or EIMaxEffective.
    ''' They keep 0 unless a caller assigns them.
    ''' </summary>
    Public Shared EIRateEffective As Decimal
    Public Shared EIMaxEffective As Decimal

    '
    ' Licensing related
    '
    Public Const LiteCompanyLimit = 5
    Public Const LiteSlipLimit = 25
    ''' <summary>
    ''' Each message pairs an English name with an FR_ name. Unlike the Text fields below, no shared
    ''' switcher sets them, so callers pick the language themselves.
    ''' </summary>
    Public Const UnableToJump = "Unable to jump to linked form"
    Public Const FR_UnableToJump = "Impossible de sauter au formulaire associé" ' Translated 100317
    Public Const ProcedureIsComplete = "Procedure is complete."
    Public Const FR_ProcedureIsComplete = "La procédure est terminée." ' Translated 100317
    Public Const UpgradeToBasicPlusEnterpriseInfo = "For information about upgrading to the Basic, Plus or Enterprise version contact Northwind Forms Inc. at 1-800-555-0199 or www.eforms-vendor.example."
    Public Const FR_UpgradeToBasicPlusEnterpriseInfo = "Pour savoir comment faire une mise à niveau à la version Basic, Plus ou Enterprise communiquez avec Northwind Forms Inc. ou visitez le www.eforms-vendor.example." ' Translated 100317
    Public Const RegistrationInfo = "For registration information, contact Northwind Forms Inc. at 1-800-555-0199 or www.eforms-vendor.example."
    Public Const FR_RegistrationInfo = "Pour en savoir plus sur l'inscription, communiquez avec Northwind Forms Inc. ou visitez le www.eforms-vendor.example." ' Translated 100317
    Public Const UpgradeInfo = "For information about upgrading contact Northwind Forms Inc. at 1-800-555-0199 or www.eforms-vendor.example."
    Public Const FR_UpgradeInfo = "Pour savoir comment faire une mise à niveau communiquez avec Northwind Forms Inc. ou visitez le www.eforms-vendor.example." ' Translated 100317
    Public Const CloseAllButThis = "Close all but this"
    Public Const FR_CloseAllButThis = "Fermer tous sauf l'actif" ' 100310

#Region "Text constants"
    ' Text constants. These values can be changed to French if user changes the language

    Private Const TextYesEn As String = "Yes"
    Private Const TextYesFr As String = "Oui"
    Public Shared TextYes As String

    Private Const TextNoEn As String = "No"
    Private Const TextNoFr As String = "Non"
    Public Shared TextNo As String

    Private Const TextOfEn As String = " of "
    Private Const TextOfFr As String = " de "
    Public Shared TextOf As String

    Private Const TextCompanyEn As String = "Company"
    Private Const TextCompanyFr As String = "Entreprise"
    Public Shared TextCompany As String

    Private Const TextErrorEn As String = "Error"
    Private Const TextErrorFr As String = "Erreur"
    Public Shared TextError As String

    Private Const TextWarningEn As String = "Warning"
    Private Const TextWarningFr As String = "Avertissement"
    Public Shared TextWarning As String

    Private Const TextCloseEn As String = "Close"
    Private Const TextCloseFr As String = "Fermer"
    Public Shared TextClose As String

    Private Const TextInvalidEn As String = "Invalid"
    Private Const TextInvalidFr As String = "Non valide"
    Public Shared TextInvalid As String

    ''' <summary>
    ''' From here on, the En and Fr constants are Public rather than Private, so callers can also
    ''' read one fixed language directly without the Shared field.
    ''' </summary>
    Public Const TextNoMoreSlipsEn As String = "There are no more slips for this company. This form will close."
    Public Const TextNoMoreSlipsFr As String = "Il n'y a plus de feuillets pour cette entreprise. Fermeture du formulaire." ' Translated 100313
    Public Shared TextNoMoreSlips As String

    Public Const TextCalculatingTotalsEn As String = "Calculating totals..."
    Public Const TextCalculatingTotalsFr As String = "Calcul des totaux..." ' Translated 100312
    Public Shared TextCalculatingTotals As String

    Public Const TextConfirmClearOverrideEn As String = "At least one field on this form contains user-overridden amounts. Do you wish to clear these fields before calculating the totals?"
    Public Const TextConfirmClearOverrideFr As String = "Un champ ou plus de ce sommaire contient des montants de substitution forcée par l'utilisateur. Souhaitez-vous vider ces champs avant le calcul des totaux?" ' Translated 100317
    Public Shared TextConfirmClearOverride As String

    Public Const TextClearOveriddenFieldsEn As String = "Clear overidden fields?"
    Public Const TextClearOveriddenFieldsFr As String = "Vider les champs substitués?" ' Translated 100317
    Public Shared TextClearOveriddenFields As String

    Public Const TextCalculationsCompleteEn As String = "Calculations complete"
    Public Const TextCalculationsCompleteFr As String = "Calcul terminé" ' Translated 100317
    Public Shared TextCalculationsComplete As String

    Public Const TextProcessingAbortedEn As String = "Processing Aborted"
    Public Const TextProcessingAbortedFr As String = "Traitement interrompu" ' Translated 100317
    Public Shared TextProcessingAborted As String

    Public Const TextDataEntrySequenceEn As String = "Data entry sequence"
    Public Const TextDataEntrySequenceFr As String = "Entrée de données" ' Translated 100311
    Public Shared TextDataEntrySequence As String

    Public Const TextInvalidEntryEn As String = "Invalid entry"
    Public Const TextInvalidEntryFr As String = "Entrée non valide" ' Translated 100317
    Public Shared TextInvalidEntry As String

    Public Const TextDeleteCurrentRowEn As String = "Delete current row?"
    Public Const TextDeleteCurrentRowFr As String = "Supprimer la rangée actuelle?" ' Translated 100313
    Public Shared TextDeleteCurrentRow As String

    ''' <summary>
    ''' {0} is a String.Format placeholder. String.Format(TextDeleteCurrentRowFromSection, "B")
    ''' gives "Delete current row from section B?" in English and "Supprimer la rangée actuelle de
    ''' la section B?" in French.
    ''' </summary>
    Public Const TextDeleteCurrentRowFromSectionEn As String = "Delete current row from section {0}?"
    Public Const TextDeleteCurrentRowFromSectionFr As String = "Supprimer la rangée actuelle de la section {0}?" ' Translated 100313
    Public Shared TextDeleteCurrentRowFromSection As String

    Public Const TextDatabaseEn As String = "Database"
    Public Const TextDatabaseFr As String = "Base de données" ' Translated 100630
    Public Shared TextDatabase As String

    Public Const TextStatusUpdateEn As String = "Status Update"
    Public Const TextStatusUpdateFr As String = "Mise à jour de l'état" ' Translated 100804
    Public Shared TextStatusUpdate As String
    'avt7817
    Private Const TextMarginNormalEn As String = "Normal"
    Private Const TextMarginNarrowEn As String = "Narrow"
    Private Const TextMarginModerateEn As String = "Moderate"
    Private Const TextMarginWideEn As String = "Wide"
    Private Const TextMarginNormalFr As String = "Normale"
    Private Const TextMarginNarrowFr As String = "Étroit"
    Private Const TextMarginModerateFr As String = "Modéré"
    Private Const TextMarginWideFr As String = "Large"
    Public Shared TextMarginNormal As String
    Public Shared TextMarginNarrow As String
    Public Shared TextMarginModerate As String
    Public Shared TextMarginWide As String
    ''' <summary>
    ''' The descriptions write inches with a single quote, and both setters replace every ' with a
    ''' double quote. Writing " directly here would mean doubling it inside each VB literal.
    ''' </summary>
    Private Const TextMarginDescriptionNormalEn As String = "Top 1', Left 1', Bottom 1', Right 1'"
    Private Const TextMarginDescriptionNarrowEn As String = "Top .5', Left .5', Bottom .5', Right .5'"
    Private Const TextMarginDescriptionModerateEn As String = "Top 1', Left .75', Bottom 1', Right .75'" ' Translated 100705
    Private Const TextMarginDescriptionWideEn As String = "Top 1', Left 2', Bottom 1', Right 2'"
    Private Const TextMarginDescriptionNormalFr As String = "Haut 1', Gauche 1', Bas 1', Droite 1'"
    Private Const TextMarginDescriptionNarrowFr As String = "Haut .5', Gauche .5', Bas .5', Droite .5'"
    Private Const TextMarginDescriptionModerateFr As String = "Haut 1', Gauche .75', Bas 1', Droite .75'" ' Translated 100705
    Private Const TextMarginDescriptionWideFr As String = "Haut 1', Gauche 2', Bas 1', Droite 2'"
    Public Shared TextMarginDescriptionNormal As String
    Public Shared TextMarginDescriptionNarrow As String
    Public Shared TextMarginDescriptionModerate As String
    Public Shared TextMarginDescriptionWide As String

    Private Const TextOrientationPortraitEn As String = "Portrait"
    Private Const TextOrientationLandscapeEn As String = "Landscape"
    ''' <summary>
    ''' Portrait is the same word in both languages but still has its own Fr constant, so each
    ''' setter keeps one assignment per field.
    ''' </summary>
    Private Const TextOrientationPortraitFr As String = "Portrait"
    Private Const TextOrientationLandscapeFr As String = "Paysage"
    Public Shared TextOrientationPortrait As String
    Public Shared TextOrientationLandscape As String

    Private Const TextPaperSizeLetterEn As String = "Letter"
    Private Const TextPaperSizeLegalEn As String = "Legal"
    Private Const TextPaperSizeLetterFr As String = "Format lettre"
    Private Const TextPaperSizeLegalFr As String = "Format légal"
    Public Shared TextPaperSizeLetter As String
    Public Shared TextPaperSizeLegal As String

    Private Const TextLayoutTableEn As String = "Table"
    Private Const TextLayoutMemoEn As String = "Memo"
    Private Const TextLayoutTableFr As String = "Tableau"
    Private Const TextLayoutMemoFr As String = "Mémo"
    Public Shared TextLayoutTable As String
    Public Shared TextLayoutMemo As String

    Private Const TextTypeOfReportDetailEn As String = "Detail report"
    Private Const TextTypeOfReportSummaryEn As String = "Summary report"
    Private Const TextTypeOfReportDetailFr As String = "Rapport détaillé"
    Private Const TextTypeOfReportSummaryFr As String = "Rapport sommaire"
    Public Shared TextTypeOfReportDetail As String
    Public Shared TextTypeOfReportSummary As String

#End Region

    ''' <summary>
    ''' This is mutable Shared state that no method of this class reads. SuppressFutureFeatures
    ''' starts True and the two OLD flags start False.
    ''' </summary>
    Public Shared SuppressFutureFeatures As Boolean = True
    Public Shared IsPreProductionOLD As Boolean = False
    Public Shared IsInitialProductionOLD As Boolean = False

#Region "Field types"

    ''' <summary>
    ''' A Date Const must be a literal, and VB date literals are always read month/day/year, so this
    ''' is 1 January 1900 in any culture. Because Date is a value type and cannot be null, a fixed
    ''' date stands for empty.
    ''' </summary>
    Public Const EmptyDate As Date = #1/1/1900#
    ''' <summary>
    ''' Money allows ten integer digits and two decimals, so 9,999,999,999.99 is the largest value.
    ''' Dollars-only allows eleven integer digits, and the quantity range allows eleven integer
    ''' digits plus four decimals. The D suffix keeps each literal Decimal, so no Double rounding
    ''' enters.
    ''' </summary>
    Public Const MoneyMaxValue As Decimal = 9999999999.99D
    Public Const MoneyMinValue As Decimal = -9999999999.99D
    Public Const DollarsOnlyMinValue As Decimal = -99999999999D
    Public Const DollarsOnlyMaxValue As Decimal = 99999999999D
    Public Const QuantityDecimal4MaxValue As Decimal = 99999999999.9999D
    Public Const QuantityDecimal4MinValue As Decimal = -99999999999.9999D

#End Region

#Region "R1"
    ''' <summary>
    ''' This Shared flag defaults to True and can be changed at run time.
    ''' </summary>
    Public Shared ArePartnershipFormsAvailable As Boolean = True
#End Region

#Region "Default rates"
    ''' <summary>
    ''' The rates are percentages, and the maxima bear this out. For CPP, (50100 − 3500) × 4.95% =
    ''' 2306.70, which is DEFAULT_CPPMax. The same base × 5.025% gives 2341.65, which is
    ''' DEFAULT_QPPMax.
    ''' </summary>
    Public Const DEFAULT_CPPRate As Decimal = 4.95D
    Public Const DEFAULT_CPPEarnMax As Decimal = 50100D
    Public Const DEFAULT_CPPExempt As Decimal = 3500D
    Public Const DEFAULT_CPPMax As Decimal = 2306.7D
    Public Const DEFAULT_QPPRate As Decimal = 5.025D
    Public Const DEFAULT_QPPMax As Decimal = 2341.65D
    ''' <summary>
    ''' 45900 × 1.83% = 839.97, which matches DEFAULT_EIMax.
    ''' </summary>
    Public Const DEFAULT_EIRate As Decimal = 1.83D
    Public Const DEFAULT_EIEarnMax As Decimal = 45900D
    Public Const DEFAULT_EIMax As Decimal = 839.97D
    ''' <summary>
    ''' 66000 × 0.559% = 368.94, which matches DEFAULT_PPIPMax.
    ''' </summary>
    Public Const DEFAULT_PPIPRate As Decimal = 0.559D
    Public Const DEFAULT_PPIPRateER As Decimal = 0.782D
    Public Const DEFAULT_PPIPEarnMax As Decimal = 66000D
    Public Const DEFAULT_PPIPMax As Decimal = 368.94D
    ''' <summary>
    ''' This rate uses the same EI ceiling: 45900 × 1.47% = 674.73, which is DEFAULT_EIQCMax.
    ''' SetDefaultRates copies each maximum as written instead of deriving it, so changing a rate or
    ''' a ceiling means recomputing its matching maximum by hand.
    ''' </summary>
    Public Const DEFAULT_EIQCRate As Decimal = 1.47D
    Public Const DEFAULT_EIQCMax As Decimal = 674.73D
    ''' <summary>
    ''' The T5 and R3 gross-up defaults match at 1.38 and 1.25, while their factors differ.
    ''' </summary>
    Public Const DEFAULT_T5GrossUpE As Decimal = 1.38D
    Public Const DEFAULT_T5TCFactorE As Decimal = 0.150198D
    Public Const DEFAULT_T5GrossUpR As Decimal = 1.25D
    Public Const DEFAULT_T5TCFactorR As Decimal = 0.133333D
    Public Const DEFAULT_R3GrossUpE As Decimal = 1.38D
    Public Const DEFAULT_R3TCFactorE As Decimal = 0.16422D
    Public Const DEFAULT_R3GrossUpR As Decimal = 1.25D
    Public Const DEFAULT_R3TCFactorR As Decimal = 0.1D
    Public Const DEFAULT_R1CNTLimit As Decimal = 66000D

    ' Day calculations
    Public Const DEFAULT_CppWeeks As Decimal = 52D ' avt5961

#End Region

    ''' <summary>
    ''' A Private constructor plus NotInheritable means the class can be neither created nor
    ''' subclassed. All use goes through its Shared and Const members.
    ''' </summary>
    Private Sub New()
    End Sub

#Region " Public Methods "

    ''' <summary>
    ''' Sets every Public Shared text field to its French value. Calling it again, or switching back
    ''' and forth with SetTextToEnglish, simply overwrites each field, so the active language is
    ''' whichever setter ran last.
    ''' </summary>
    Public Shared Sub SetTextToFrench()
        TextOf = TextOfFr
        TextCompany = TextCompanyFr
        TextError = TextErrorFr
        TextWarning = TextWarningFr
        TextClose = TextCloseFr
        TextInvalid = TextInvalidFr
    
    ' 062
        TextNoMoreSlips = TextNoMoreSlipsFr
        TextCalculatingTotals = TextCalculatingTotalsFr
        TextConfirmClearOverride = TextConfirmClearOverrideFr
        TextClearOveriddenFields = TextClearOveriddenFieldsFr
        TextCalculationsComplete = TextCalculationsCompleteFr
        TextProcessingAborted = TextProcessingAbortedFr
        TextDataEntrySequence = TextDataEntrySequenceFr
        TextInvalidEntry = TextInvalidEntryFr
        TextDeleteCurrentRow = TextDeleteCurrentRowFr
        TextDeleteCurrentRowFromSection = TextDeleteCurrentRowFromSectionFr
        TextDatabase = TextDatabaseFr
        TextStatusUpdate = TextStatusUpdateFr
    ' End 062
        TextYes = TextYesFr
        TextNo = TextNoFr
        TextMarginNormal = TextMarginNormalFr
        TextMarginNarrow = TextMarginNarrowFr
        TextMarginModerate = TextMarginModerateFr
        TextMarginWide = TextMarginWideFr
        ' The Replace turns each ' into a double quote, so the narrow text becomes Haut .5",
        ' Gauche .5", Bas .5", Droite .5".
        TextMarginDescriptionNormal = TextMarginDescriptionNormalFr.Replace("'", """")      ' 059 "
        TextMarginDescriptionNarrow = TextMarginDescriptionNarrowFr.Replace("'", """")      ' 059 "
        TextMarginDescriptionModerate = TextMarginDescriptionModerateFr.Replace("'", """")  ' 059 "
        TextMarginDescriptionWide = TextMarginDescriptionWideFr.Replace("'", """")          ' 059 "
        TextOrientationPortrait = TextOrientationPortraitFr
        TextOrientationLandscape = TextOrientationLandscapeFr
        TextPaperSizeLetter = TextPaperSizeLetterFr
        TextPaperSizeLegal = TextPaperSizeLegalFr
        TextLayoutTable = TextLayoutTableFr
        TextLayoutMemo = TextLayoutMemoFr
        TextTypeOfReportDetail = TextTypeOfReportDetailFr ' 059
        TextTypeOfReportSummary = TextTypeOfReportSummaryFr ' 059
    End Sub

    ''' <summary>
    ''' Mirrors SetTextToFrench. It assigns the same 36 fields in a slightly different order, so
    ''' either call leaves a full set with no field left in the other language.
    ''' </summary>
    Public Shared Sub SetTextToEnglish()
        TextYes = TextYesEn
        TextNo = TextNoEn
        TextOf = TextOfEn
        TextCompany = TextCompanyEn
        TextError = TextErrorEn
        TextWarning = TextWarningEn
        TextClose = TextCloseEn
        TextInvalid = TextInvalidEn

    ' 062
        TextNoMoreSlips = TextNoMoreSlipsEn
        TextCalculatingTotals = TextCalculatingTotalsEn
        TextConfirmClearOverride = TextConfirmClearOverrideEn
        TextClearOveriddenFields = TextClearOveriddenFieldsEn
        TextCalculationsComplete = TextCalculationsCompleteEn
        TextProcessingAborted = TextProcessingAbortedEn
        TextDataEntrySequence = TextDataEntrySequenceEn
        TextInvalidEntry = TextInvalidEntryEn
        TextDeleteCurrentRow = TextDeleteCurrentRowEn
        TextDeleteCurrentRowFromSection = TextDeleteCurrentRowFromSectionEn
        TextDatabase = TextDatabaseEn
        TextStatusUpdate = TextStatusUpdateEn
    ' End 062
        TextMarginNormal = TextMarginNormalEn
        TextMarginNarrow = TextMarginNarrowEn
        TextMarginModerate = TextMarginModerateEn
        TextMarginWide = TextMarginWideEn
        ' Same quote swap as the French setter: "Top 1', Left 1'" becomes Top 1", Left 1".
        TextMarginDescriptionNormal = TextMarginDescriptionNormalEn.Replace("'", """")      ' 059 "
        TextMarginDescriptionNarrow = TextMarginDescriptionNarrowEn.Replace("'", """")      ' 059 "
        TextMarginDescriptionModerate = TextMarginDescriptionModerateEn.Replace("'", """")  ' 059 "
        TextMarginDescriptionWide = TextMarginDescriptionWideEn.Replace("'", """")          ' 059 "
        TextOrientationPortrait = TextOrientationPortraitEn
        TextOrientationLandscape = TextOrientationLandscapeEn
        TextPaperSizeLetter = TextPaperSizeLetterEn
        TextPaperSizeLegal = TextPaperSizeLegalEn
        TextLayoutTable = TextLayoutTableEn
        TextLayoutMemo = TextLayoutMemoEn
        TextTypeOfReportDetail = TextTypeOfReportDetailEn ' 059
        TextTypeOfReportSummary = TextTypeOfReportSummaryEn ' 059
    End Sub

    ''' <summary>
    ''' Reads each rate from the Rates section, between the two culture calls. CType from a string
    ''' to Decimal or Double follows the current culture, so reads and writes must run under the
    ''' same setting. Otherwise a value saved as "4,95" would not read back as 4.95. A stored value
    ''' that is not numeric makes CType throw InvalidCastException.
    ''' </summary>
    Public Shared Sub LoadRates()
        SetCultureToEnglishUS()
        ' Each read passes through IfZLS with CStr(0), which is "0", as the fallback. A stored
        ' "4.95" gives CPPRate = 4.95.
        CPPRate = CType(IfZLS(GetSystemSettingsIniSetting("Rates", "CPPRate"), CStr(0)), Decimal)
        CPPEarnMax = CType(IfZLS(GetSystemSettingsIniSetting("Rates", "CPPEarnMax"), CStr(0)), Decimal)
        ' The key is "CPPEx", not the field name. SaveRates writes the same key, so rename both or
        ' neither.
        CPPExempt = CType(IfZLS(GetSystemSettingsIniSetting("Rates", "CPPEx"), CStr(0)), Decimal)
        CPPMax = CType(IfZLS(GetSystemSettingsIniSetting("Rates", "CPPMax"), CStr(0)), Decimal)
        QPPRate = CType(IfZLS(GetSystemSettingsIniSetting("Rates", "QPPRate"), CStr(0)), Decimal)
        QPPMax = CType(IfZLS(GetSystemSettingsIniSetting("Rates", "QPPMax"), CStr(0)), Decimal)
        EIRate = CType(IfZLS(GetSystemSettingsIniSetting("Rates", "EIRate"), CStr(0)), Decimal)
        EIEarnMax = CType(IfZLS(GetSystemSettingsIniSetting("Rates", "EIEarnMax"), CStr(0)), Decimal)
        EIMax = CType(IfZLS(GetSystemSettingsIniSetting("Rates", "EIMax"), CStr(0)), Decimal)
        PPIPRate = CType(IfZLS(GetSystemSettingsIniSetting("Rates", "PPIPRate"), CStr(0)), Decimal)
        PPIPRateER = CType(IfZLS(GetSystemSettingsIniSetting("Rates", "PPIPRateER"), CStr(0)), Decimal)
        PPIPEarnMax = CType(IfZLS(GetSystemSettingsIniSetting("Rates", "PPIPEarnMax"), CStr(0)), Decimal)
        PPIPMax = CType(IfZLS(GetSystemSettingsIniSetting("Rates", "PPIPMax"), CStr(0)), Decimal)
        EIQCRate = CType(IfZLS(GetSystemSettingsIniSetting("Rates", "EIQCRate"), CStr(0)), Decimal)
        EIQCMax = CType(IfZLS(GetSystemSettingsIniSetting("Rates", "EIQCMax"), CStr(0)), Decimal)
        T5GrossUpE = CType(IfZLS(GetSystemSettingsIniSetting("Rates", "T5GrossUpE"), CStr(0)), Decimal)
        ' The two factor fields convert to Double here, matching their declared type.
        T5TCFactorE = CType(IfZLS(GetSystemSettingsIniSetting("Rates", "T5TCFactorE"), CStr(0)), Double)
        T5GrossUpR = CType(IfZLS(GetSystemSettingsIniSetting("Rates", "T5GrossUpR"), CStr(0)), Decimal)
        T5TCFactorR = CType(IfZLS(GetSystemSettingsIniSetting("Rates", "T5TCFactorR"), CStr(0)), Double)
        R3GrossUpE = CType(IfZLS(GetSystemSettingsIniSetting("Rates", "R3GrossUpE"), CStr(0)), Decimal)
        R3TCFactorE = CType(IfZLS(GetSystemSettingsIniSetting("Rates", "R3TCFactorE"), CStr(0)), Decimal)
        R3GrossUpR = CType(IfZLS(GetSystemSettingsIniSetting("Rates", "R3GrossUpR"), CStr(0)), Decimal)
        R3TCFactorR = CType(IfZLS(GetSystemSettingsIniSetting("Rates", "R3TCFactorR"), CStr(0)), Decimal)
        R3GrossUpG = CType(IfZLS(GetSystemSettingsIniSetting("Rates", "R3GrossUpG"), CStr(0)), Decimal)
        R3TCFactorG = CType(IfZLS(GetSystemSettingsIniSetting("Rates", "R3TCFactorG"), CStr(0)), Decimal)
        R1CNTLimit = CType(IfZLS(GetSystemSettingsIniSetting("Rates", "R1CNTLimit"), CStr(0)), Decimal)
        SetCultureToUser()
    End Sub

    ''' <summary>
    ''' Writes each rate with ToString under the same culture and keys that LoadRates uses. A save
    ''' followed by a load therefore round-trips, for example 2306.7 written as "2306.7" and read
    ''' back as 2306.7.
    ''' </summary>
    Public Shared Sub SaveRates()
        SetCultureToEnglishUS()
        SaveSystemSettingsIniSetting("Rates", "CPPRate", CPPRate.ToString)
        SaveSystemSettingsIniSetting("Rates", "CPPEarnMax", CPPEarnMax.ToString)
        SaveSystemSettingsIniSetting("Rates", "CPPEx", CPPExempt.ToString)
        SaveSystemSettingsIniSetting("Rates", "CPPMax", CPPMax.ToString)
        SaveSystemSettingsIniSetting("Rates", "QPPRate", QPPRate.ToString)
        SaveSystemSettingsIniSetting("Rates", "QPPMax", QPPMax.ToString)
        SaveSystemSettingsIniSetting("Rates", "EIRate", EIRate.ToString)
        SaveSystemSettingsIniSetting("Rates", "EIEarnMax", EIEarnMax.ToString)
        SaveSystemSettingsIniSetting("Rates", "EIMax", EIMax.ToString)
        SaveSystemSettingsIniSetting("Rates", "PPIPRate", PPIPRate.ToString)
        SaveSystemSettingsIniSetting("Rates", "PPIPRateER", PPIPRateER.ToString)
        SaveSystemSettingsIniSetting("Rates", "PPIPEarnMax", PPIPEarnMax.ToString)
        SaveSystemSettingsIniSetting("Rates", "PPIPMax", PPIPMax.ToString)
        SaveSystemSettingsIniSetting("Rates", "EIQCRate", EIQCRate.ToString)
        SaveSystemSettingsIniSetting("Rates", "EIQCMax", EIQCMax.ToString)
        SaveSystemSettingsIniSetting("Rates", "T5GrossUpE", T5GrossUpE.ToString)
        ' CStr on a Double follows the current culture too, so it relies on the same bracketing as
        ' the ToString calls.
        SaveSystemSettingsIniSetting("Rates", "T5TCFactorE", CStr(T5TCFactorE))
        SaveSystemSettingsIniSetting("Rates", "T5GrossUpR", T5GrossUpR.ToString)
        SaveSystemSettingsIniSetting("Rates", "T5TCFactorR", CStr(T5TCFactorR))
        SaveSystemSettingsIniSetting("Rates", "R3GrossUpE", R3GrossUpE.ToString)
        SaveSystemSettingsIniSetting("Rates", "R3TCFactorE", R3TCFactorE.ToString)

        SaveSystemSettingsIniSetting("Rates", "R3GrossUpR", R3GrossUpR.ToString)
        SaveSystemSettingsIniSetting("Rates", "R3TCFactorR", R3TCFactorR.ToString)
        SaveSystemSettingsIniSetting("Rates", "R3GrossUpG", R3GrossUpG.ToString)
        SaveSystemSettingsIniSetting("Rates", "R3TCFactorG", R3TCFactorG.ToString)

        SaveSystemSettingsIniSetting("Rates", "R1CNTLimit", R1CNTLimit.ToString)
        SetCultureToUser()
    End Sub

    ''' <summary>
    ''' Only copies the Const defaults into the Shared fields and touches no settings store, so no
    ''' culture switch is needed. Call SaveRates afterwards to persist the values.
    ''' </summary>
    Public Shared Sub SetDefaultRates()
        CPPRate = DEFAULT_CPPRate
        CPPEarnMax = DEFAULT_CPPEarnMax
        CPPExempt = DEFAULT_CPPExempt
        CPPMax = DEFAULT_CPPMax
        QPPRate = DEFAULT_QPPRate
        QPPMax = DEFAULT_QPPMax
        EIRate = DEFAULT_EIRate
        EIEarnMax = DEFAULT_EIEarnMax
        EIMax = DEFAULT_EIMax
        EIQCRate = DEFAULT_EIQCRate
        EIQCMax = DEFAULT_EIQCMax
        R1CNTLimit = DEFAULT_R1CNTLimit
        PPIPRate = DEFAULT_PPIPRate
        PPIPRateER = DEFAULT_PPIPRateER
        PPIPEarnMax = DEFAULT_PPIPEarnMax
        PPIPMax = DEFAULT_PPIPMax
        T5GrossUpE = DEFAULT_T5GrossUpE
        ' The Decimal constant widens to Double here, so a value such as 0.150198 is held as the
        ' nearest binary double rather than exactly.
        T5TCFactorE = DEFAULT_T5TCFactorE
        T5GrossUpR = DEFAULT_T5GrossUpR
        T5TCFactorR = DEFAULT_T5TCFactorR
        R3GrossUpE = DEFAULT_R3GrossUpE
        R3TCFactorE = DEFAULT_R3TCFactorE
        R3GrossUpR = DEFAULT_R3GrossUpR
        R3TCFactorR = DEFAULT_R3TCFactorR
    End Sub
#End Region

End Class
