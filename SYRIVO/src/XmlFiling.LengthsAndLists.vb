' Validation helpers for XML filing fields: GetMinMaxByName turns a length-pattern name into
' minimum and maximum string lengths, and GetPatternByList turns a code-list pattern name into a
' pipe-wrapped value, a pipe-delimited list of accepted codes and a failure message. Neither tests
' the data itself; they only supply what a comparison needs. Both accept an optional "_0" suffix
' on the name, which relaxes the rule for empty input, and both return False for an unrecognised
' name.
Imports Common

Partial Public Class XmlFiling
	''' <summary>
	''' Names compare case-insensitively. Example: "char12Type_0" loses its suffix, matches
	''' char12Type and yields minLength 0, maxLength 12. For an unknown name it returns False and
	''' leaves maxLength unchanged, yet a "_0" suffix still forces minLength to 0.
	''' </summary>
	Private Shared Function GetMinMaxByName(ByVal patternName As String, ByRef minLength As Integer, ByRef maxLength As Integer) As Boolean
		Dim returnCode As Boolean
		returnCode = True
		Dim acceptZero As Boolean		'Whether a zero length string is OK for this item
		If Right(patternName, 2) = "_0" Then
			patternName = Left(patternName, Len(patternName) - 2)
			acceptZero = True
		End If
		Select Case UCase(patternName)
			Case UCase("char8Type")
				minLength = 1 : maxLength = 8
			Case UCase("char9Type")
				minLength = 1 : maxLength = 9
			Case UCase("char10Type")
				minLength = 1 : maxLength = 10
			Case UCase("char12Type")
				minLength = 1 : maxLength = 12
			Case UCase("char15Type")
				minLength = 1 : maxLength = 15
			Case UCase("char20Type")
				minLength = 1 : maxLength = 20
			Case UCase("char22Type")
				minLength = 1 : maxLength = 22
			Case UCase("char28Type")
				minLength = 1 : maxLength = 28
			Case UCase("char30Type")
				' The upper bound here comes from the constant T4OtherCodeLow, not a literal.
				minLength = 1 : maxLength = T4OtherCodeLow
			Case UCase("char60Type")
				minLength = 1 : maxLength = 60
			Case UCase("pcType")
				minLength = 1 : maxLength = 10
			Case Else
				returnCode = False
		End Select
		'Correct for ZERO length field.
		If acceptZero Then minLength = 0

		Return returnCode
	End Function
	''' <summary>
	''' Returns True for every recognised name. toFind wraps the data in pipes so a substring search
	''' in the pipe-delimited toFindIn can only hit a whole entry, e.g. "|1|" is not found in
	''' "|11|12|".
	''' </summary>
	Private Function GetPatternByList(ByVal patternName As String, _
								 ByVal dataToTest As String, _
								 ByRef toFind As String, _
								 ByRef toFindIn As String, _
								 ByRef allowZero As Boolean, _
								 ByRef messageX As String) As Boolean
		GetPatternByList = True
		messageX = ""
		allowZero = False  'MUST be the CORRECT length, right?
		Dim onlyOneOf As String
		onlyOneOf = EF(2199, " must be one of : ", " doit être un de : ")
		Dim provinceString As String
		Dim stateString As String
		' allowZero is set only when the suffix is present and the data is blank; with non-blank
		' data the next line still drops the suffix, so the value must match the list.
		If Right(patternName, 2) = "_0" And Trim(dataToTest) = "" Then
			patternName = Left(patternName, Len(patternName) - 2)
			allowZero = True
		End If
		If Right(patternName, 2) = "_0" Then patternName = Left(patternName, Len(patternName) - 2)
		' The R15 cases are uppercase literals, so they match the uppercased name like the UCase
		' cases do.
		Select Case UCase(patternName)
			Case UCase("MRQ_ProvenanceType")
				toFind = "|" & dataToTest & "|"
				toFindIn = "|cri|ferr-a|ferr-d|ferr-f|frv|rap|re|reep|reer-a|reer-d|reer-f|ro|rpa|prdb|rpna|rrq|rpc|autre|"
				' Appending an uppercase copy and collapsing the joining "||" gives one list,
				' "...|autre|CRI|...", so all-lowercase or all-uppercase values pass but mixed
				' case such as "Cri" does not.
				toFindIn = Replace(toFindIn & UCase(toFindIn), "||", "|")
				messageX = EF(2200, " invalid", " non valide")

			Case UCase("EmpCodeType")
				toFind = "|" & dataToTest & "|"
				toFindIn = "|11|12|13|14|15|16|17|"
				messageX = EF(2201, " invalid employment code", "code de l'emploi non valide")
			Case UCase("OtherCodeType")
				toFind = "|" & dataToTest & "|"
				toFindIn = "|30|31|32|33|34|36|37|38|39|40|41|42|43|53|66|67|68|69|70|71|72|73|74|75|77|78|79|80|81|82|83|84|85|86|87|"
				messageX = EF(2202, " invalid other code", " autre code non valide")

			Case UCase("FNOTECODE")
				toFind = "|" & dataToTest & "|"
				toFindIn = "|00|02|04|05|06|07|08|09|13|14|15|16|17|18|19|22|23|24|25|26|27|29|30|31|32|33|34|"
				' The accepted footnote codes, and the list shown in the message, come from Lists
				' under the T4AFOOTNOTECODES key.
				toFindIn = Lists.GetListForXMLValidation("T4AFOOTNOTECODES", False)
				messageX = onlyOneOf & toFindIn
			Case UCase("BOX16CODE")
				toFind = "|" & dataToTest & "|"
				toFindIn = "|0|9|13|14|"
				messageX = onlyOneOf & toFindIn
				' The message was built from the short list; zero-padded variants are added only
				' afterwards, so "09" passes while the message shows just "9". The BOX cases below
				' follow the same order.
				toFindIn = "|00|09|0|9|13|14|"
			Case UCase("BOX18CODE")
				toFind = "|" & dataToTest & "|"
				toFindIn = "|0|2|8|9|10|13|14|"
				messageX = onlyOneOf & toFindIn
				toFindIn = "|00|02|08|09|0|2|8|9|10|13|14|"
			Case UCase("BOX24CODE")
				toFind = "|" & dataToTest & "|"
				toFindIn = "|0|10|13|15|"
				messageX = onlyOneOf & toFindIn
				toFindIn = "|00|0|10|13|15|"
			Case UCase("BOX26CODE")
				toFind = "|" & dataToTest & "|"
				toFindIn = "|0|14|"
				messageX = onlyOneOf & toFindIn
				toFindIn = "|00|0|14|"
			Case UCase("BOX27CODE")
				toFind = "|" & dataToTest & "|"
				toFindIn = "|0|14|"
				messageX = onlyOneOf & toFindIn
				toFindIn = "|00|0|14|"
			Case UCase("BOX28CODE")
				toFind = "|" & dataToTest & "|"
				toFindIn = "|0|4|5|6|7|13|14|16|17|18|19|23|24|25|27|29|30|31|32|33|"
				messageX = onlyOneOf & toFindIn
				toFindIn = "|00|04|05|06|07|0|4|5|6|7|13|14|16|17|18|19|23|24|25|27|29|30|31|32|33|"
			Case UCase("BOX32CODE")
				toFind = "|" & dataToTest & "|"
				toFindIn = "|0|26|"
				messageX = onlyOneOf & toFindIn
				toFindIn = "|00|0|26|"
			Case UCase("BOX40CODE")
				toFind = "|" & dataToTest & "|"
				toFindIn = "|0|22|"
				messageX = onlyOneOf & toFindIn
				toFindIn = "|00|0|22|"

			Case UCase("slipDataType")
				toFind = "|" & dataToTest & "|"
				' Lowercase forms are listed explicitly here; languageType and YesNoType below
				' accept uppercase only.
				toFindIn = "|A|M|O|C|a|m|o|c|"
				messageX = onlyOneOf & toFindIn
			Case UCase("otherDataType")
				toFind = "|" & dataToTest & "|"
				toFindIn = "|A|M|O|a|m|o|"
				messageX = onlyOneOf & toFindIn
			Case UCase("preMatchDataType")
				toFind = "|" & dataToTest & "|"
				toFindIn = "|O|o|"
				messageX = onlyOneOf & toFindIn
				'Selectable [English | French] vocabulary.
			Case UCase("languageType")
				toFind = "|" & dataToTest & "|"
				toFindIn = "|E|F|"
				messageX = onlyOneOf & toFindIn
				'Selectable [Yes | No] vocabulary.
			Case UCase("YesNoType")
				toFind = "|" & dataToTest & "|"
				toFindIn = "|Y|N|"
				messageX = onlyOneOf & toFindIn

			Case UCase("IndustryClassCodeType")
				toFind = "|" & dataToTest & "|"
				toFindIn = "|21|23|48|49|50|51|54|61|62|71|81|91|"
				messageX = onlyOneOf & toFindIn

			Case UCase("provinceType"), UCase("provinceStateType")
				toFind = "|" & dataToTest & "|"
				' Province codes appear in upper, lower and capitalised form, so "On" passes;
				' states have only upper and lower forms, so "Ny" fails for provinceStateType.
				provinceString = "|ON|on|On|NS|ns|Ns|PE|pe|Pe|NB|nb|Nb|QC|qc|Qc|MB|mb|Mb|MA|ma|Ma|SK|sk|Sk|SA|sa|Sa|AB|ab|Ab|AL|al|Al|BC|bc|Bc|NT|nt|Nt|YT|yt|Yt|NL|nl|Nl|NF|nf|Nf|LB|lb|Lb|PQ|pq|Pq|QU|qu|Qu|NU|nu|Nu|NN|nn|Nn|US|us|Us|ZZ|zz|"
				stateString = "|AL|al|NV|nv|AK|ak|NH|nh|AZ|az|NJ|nj|AR|ar|NM|nm|CA|ca|NY|ny|CO|co|NC|nc|CT|ct|ND|nd|DE|de|OH|oh|DC|dc|OK|ok|FL|fl|OR|or|GA|ga|PA|pa|HI|hi|RI|ri|ID|id|SC|sc|IL|il|SD|sd|IN|in|TN|tn|IA|ia|TX|tx|KS|ks|UT|ut|KY|ky|VT|vt|LA|la|VA|va|ME|me|WA|wa|MD|md|WV|wv|MA|ma|WI|wi|MI|mi|WY|wy|MN|mn|MS|ms|MO|mo|MT|mt|NE|ne|PR|pr|AS|as|FM|fm|GU|gu|MH|mh|MP|mp|PW|pw|VI|vi|ZZ|zz|"
				If UCase(patternName) = UCase("provinceType") Then
					toFindIn = provinceString
					messageX = EF(2203, " invalid 2 character province code", " code de province non valide")
				End If
				If UCase(patternName) = UCase("provinceStateType") Then
					' Joining yields "...|zz||AL|..."; collapsing "||" keeps one delimited list.
					' Codes in both lists, such as AL and MA, appear twice, which does not change
					' a containment test.
					toFindIn = Replace(provinceString & stateString, "||", "|")
					messageX = EF(2204, " invalid 2 character province/state code", "code de province/d'état non valide")
				End If
			Case UCase("NR4IncomeCodeType")
				toFind = "|" & dataToTest & "|"
				toFindIn = "|02|03|04|05|06|07|08|09|10|11|12|13|14|21|22|23|24|25|26|27|28|29|30|31|32|33|34|35|36|37|38|39|40|41|43|44|45|46|47|48|49|50|51|52|53|54|55|56|57|58|59|60|61|62|63|88|"
				messageX = EF(2205, " - invalid 2 character income type code", " - code de genre de revenu non valide")
			Case UCase("NR4ExemptionCodeType")
				toFind = "|" & dataToTest & "|"
				toFindIn = "|G|H|I|J|M|N|O|P|Q|R|S|T|U|"
				messageX = onlyOneOf & toFindIn

			Case "R15_TAXCREDITCODE"
				toFind = "|" & dataToTest & "|"
				toFindIn = "|01|02|03|"
				messageX = onlyOneOf & toFindIn
			Case "R15_BUSINESSCODE"
				toFind = "|" & dataToTest & "|"
				toFindIn = "|22|23|24|25|26|136|154|"
				messageX = onlyOneOf & toFindIn
			Case "R15_REGIONCODE"
				toFind = "|" & dataToTest & "|"
				toFindIn = "|01|02|03|04|05|06|07|08|09|10|11|12|13|14|15|16|17|50|51|52|53|"
				messageX = onlyOneOf & toFindIn
			Case "R15_EXPENSECODE"
				toFind = "|" & dataToTest & "|"
				toFindIn = "|A.1|B.1|A.2|B.2|C|D|"
				messageX = onlyOneOf & toFindIn
			' An unrecognised name returns False with messageX empty and toFind and toFindIn left
			' as passed in.
			Case Else
				Return False
		End Select

	End Function
    End Class
