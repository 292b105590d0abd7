' Describes, for each spare table name, the columns, index, primary key and foreign key that table
' should have. LoadTableSpare upper-cases the name, picks the one matching Case and appends
' entries to four ArrayLists owned by the caller, through LoadForeignConstraintArray,
' LoadIndexArray, LoadPrimaryKeyArray and LoadFieldArray. Every Case makes its calls in the same
' order: one constraint, one index, one or two key columns, then the field entries. The index
' name, the indexed column and the identity column are all built from the upper-cased table name,
' so a new Case only needs its own label for those names to follow. Every Case whose constraint
' name ends in "_2" adds CompanyNumber plus its _ID column as the key, and every other Case is
' keyed by CompanyNumber alone.
Imports Common.Utils
Imports Common.CommonSpace
Imports Common.DatePlus
Imports Common.dm

Imports DT.Tables

Namespace FENLAVIA
''' <summary>
''' Holds layout data only, with one Case per spare table name. A name ending in SUM holds one
''' summary row per company. The same name without SUM holds slip rows keyed by company and row ID.
''' OURSPARESCH names are schedule tables tied to T3RET. The XXX cases are copy-and-paste starting
''' points for new tables.
''' </summary>
Public Class TablesSpare

    ''' <summary>
    ''' All three flags hold the same value "X", so any code that tests only the flag value treats
    ''' them alike. The constant chosen at each call records which kind of field it is. Columns that
    ''' are not weeded out pass "" in that argument.
    ''' </summary>
    Public Const NoConvert_NewT4N As String = "X"   'used for weeding out new spares or others
    ''' <summary>
    ''' The slip tables pass this constant for Name1ToPrint and SlipStatusText. Its value equals the
    ''' other two flags, so putting NoConvert_NewT4N or NoConvert_CalcB in those calls instead would
    ''' hand LoadFieldArray exactly the same text. Only someone reading the source would see a
    ''' difference.
    ''' </summary>
    Public Const NoConvert_CalcA As String = "X"   'used for weeding out calc fields coming from A only
    ''' <summary>
    ''' If only this value changes, it no longer equals the other two flags. Any check that compares
    ''' flag text would then tell columns tagged with it apart from NoConvert_CalcA columns. Keep
    ''' all three values equal unless that split is wanted.
    ''' </summary>
    Public Const NoConvert_CalcB As String = "X"   'used for weeding out calc fields coming from B only

    '###############################################################################################################################
    '###############################################################################################################################
    '###############################################################################################################################
    Public Shared Sub LoadTableSpare(ByVal tableName As String, ByVal fields As ArrayList, ByVal indexes As ArrayList, ByVal constraints As ArrayList, ByVal primaryKeys As ArrayList)

        ' Appends one table's column, index, primary key and foreign key entries to the four
        ' lists. Nothing is cleared first, so calling twice with one name adds every entry twice.
        ' The lists are passed ByVal, but ArrayList is a reference type, so the caller sees
        ' everything added here.
        Dim strTable As String
        ' Set in every Case before use. It names the parent table of the single foreign key each
        ' table gets.
        Dim strFKTable As String

        ' Every Case label below is upper case, so upper-casing here lets callers pass the table
        ' name in any case. The upper-cased name is also what each field entry records. A name
        ' that matches no Case adds nothing to any list and raises no error. A Nothing name throws
        ' a NullReferenceException here, before any list changes.
        tableName = tableName.ToUpper

        '================================================================================================================================
        Select Case tableName

            ' Each Case covers exactly one table, so a summary table and its slip table take two
            ' separate calls, one per name. Every numbered SUM Case from 001 to 010 goes through
            ' the same steps in the same order: one constraint, one index, one key column, then 21
            ' field entries.
            Case "OURSPARE001SUM"

                ' tableName is already upper case after the step above, so strTable holds the same
                ' text. Field entries use tableName while key, index and constraint entries use
                ' strTable, and the two must spell the table the same way.
                strTable = tableName.ToUpper
                ' Each summary table hangs off T4ASUM through CompanyNumber. T4ASUM has to exist
                ' before this constraint can be applied, and a company needs its T4ASUM row before
                ' it can get a row here.
                strFKTable = "T4ASUM"

                ' The constraint name is "___" plus the table name, giving "___OURSPARE001SUM".
                ' Its slip table uses "___OURSPARE001_2", so the two constraints of a pair never
                ' share a name.
                LoadForeignConstraintArray(constraints, "___" & strTable, strTable, strFKTable, "CompanyNumber")

                ' The index and its column both come from the table name: "OURSPARE001SUM_IDX"
                ' over "OURSPARE001SUM_ID". The column itself is added with the fields below, so a
                ' table rename moves both together.
                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' CompanyNumber alone is the key, so each company has at most one summary row
                ' here. A second insert for the same company is rejected.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")

                ' 36 characters fits a GUID in its usual hyphenated text form, which is 32 hex
                ' digits and 4 hyphens. The slip table joins on this column through its
                ' constraint, so the type and size here and in OURSPARE001 have to stay the same.
                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                ' Overrides is the only column in this method typed EFT.Ove, and every Case adds
                ' it once. In summary and schedule tables it comes second, before the _ID column.
                ' The slip tables add it after EmailStatus. Entries reach the list in call order,
                ' so moving this call moves the column within the fields list.
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)
                ' The column name is built from the table name, giving "OURSPARE001SUM_ID". It
                ' must match the column named in the index entry above.
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                ' The default is the text "True", not a Boolean. Defaults of every type are passed
                ' as text, as with "2012" for Year.
                LoadFieldArray(fields, tableName, "", "NeedTotals", EFT.Boo, 0, False, "True", False)
                ' A one-character text column. It passes True in the seventh argument, while the
                ' four columns before it all pass False. Any value written here has to fit in that
                ' one character.
                LoadFieldArray(fields, tableName, "", "InitRecordMethod", EFT.Str, 1, True, "!X!", False)

                ' TradeName is 35 characters wide in every summary table. The width is written out
                ' separately in each numbered SUM Case and in OURSPAREXXXSUM, so keeping the
                ' tables alike means changing it in all eleven places.
                LoadFieldArray(fields, tableName, "", "TradeName", EFT.Str, 35, True, "!X!", False)
                ' A date column with size 0 and "!X!" in the default slot. It passes False in the
                ' seventh argument, as CertDate does at the end of this layout.
                LoadFieldArray(fields, tableName, "", "PeriodEndDate", EFT.Dat, 0, False, "!X!", False)
                ' Slips is an integer column on the summary row. Nothing in this method ties its
                ' value to the number of rows in the matching slip table, so whatever code writes
                ' the rows has to keep the two in step.
                LoadFieldArray(fields, tableName, "", "Slips", EFT.Int, 0, False, "!X!", False)
                ' Year is a short, which holds values up to 32767, enough for any four-digit year.
                ' Rows that leave Year unset get 2012.
                LoadFieldArray(fields, tableName, "", "Year", EFT.Shr, 0, False, "2012", False)
                ' Payments is a decimal column, and every Case in this method adds it: summary,
                ' slip, schedule and the XXX layouts alike. Code that reads Payments by name can
                ' count on it for any name that matches a Case.
                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)

                ' Of the two language flags, only LanguageEnglish is given "True" as its default.
                LoadFieldArray(fields, tableName, "", "LanguageEnglish", EFT.Boo, 0, True, "True", False)
                ' Pairs with LanguageEnglish. Both are Booleans that pass True in the seventh
                ' argument, and they differ only in the default slot, where this one passes "!X!".
                LoadFieldArray(fields, tableName, "", "LanguageFrench", EFT.Boo, 0, True, "!X!", False)
                ' ContactFirst (11 characters) and ContactLast (17) are narrower than the
                ' 30-character FirstName and LastName columns on the slip tables. A name copied
                ' from a slip row into these columns can be longer than they allow.
                LoadFieldArray(fields, tableName, "", "ContactFirst", EFT.Str, 11, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactLast", EFT.Str, 17, True, "!X!", False)
                ' ContactNameToPrint is 65 characters wide, far wider than ContactFirst and
                ' ContactLast together (11 + 17 = 28). It can hold text longer than both parts
                ' combined.
                LoadFieldArray(fields, tableName, "", "ContactNameToPrint", EFT.Str, 65, True, "!X!", False)
                ' The phone is split across three text columns: ContactPhone (10),
                ' ContactPhoneAreaCode (3) and ContactPhoneExt (5). Because all three are text,
                ' leading zeros are kept as entered. Each width is the only size LoadFieldArray
                ' receives for that column.
                LoadFieldArray(fields, tableName, "", "ContactPhone", EFT.Str, 10, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhoneAreaCode", EFT.Str, 3, True, "!X!", False)
                ' Like the other contact columns, the extension passes True in the seventh
                ' argument and "!X!" in the default slot.
                LoadFieldArray(fields, tableName, "", "ContactPhoneExt", EFT.Str, 5, True, "!X!", False)

                ' CertName (25) and CertPosn (15) are text and pass True in the seventh argument,
                ' while CertDate after them passes False. TradeName and PeriodEndDate earlier in
                ' this layout split the same way.
                LoadFieldArray(fields, tableName, "", "CertName", EFT.Str, 25, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "CertPosn", EFT.Str, 15, True, "!X!", False)
                ' This is the last field of the summary layout. The numbered summary tables and
                ' OURSPAREXXXSUM share this whole list, so a column added to one of them alone
                ' makes it differ from its siblings.
                LoadFieldArray(fields, tableName, "", "CertDate", EFT.Dat, 0, False, "!X!", False)


            '================================================================================================================================
            Case "OURSPARE001"

                ' The slip table of the first pair. Every numbered slip Case and OURSPAREXXX add
                ' these same 29 field entries, and only the _ID name built from the label changes.
                strTable = tableName.ToUpper
                ' Slip rows point at their own summary table. OURSPARE001SUM has to exist before
                ' this table's constraint is applied, and every CompanyNumber stored here needs a
                ' row there first.
                strFKTable = "OURSPARE001SUM"

                ' The "_2" suffix gives "___OURSPARE001_2", which keeps this name apart from
                ' "___OURSPARE001SUM" on the summary table.
                LoadForeignConstraintArray(constraints, "___" & strTable & "_2", strTable, strFKTable, "CompanyNumber")

                ' Gives the index "OURSPARE001_IDX" over "OURSPARE001_ID". Because these names
                ' lack the SUM suffix, they differ from "OURSPARE001SUM_IDX" and
                ' "OURSPARE001SUM_ID", so the two tables of a pair never share an index or
                ' identity column name.
                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' With the next call this makes a two-column key. One company can hold many slip
                ' rows, and each OURSPARE001_ID appears only once per company. Without the second
                ' call a company could hold just one slip row.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")
                ' Key columns are added in call order, so the key reads CompanyNumber first, then
                ' OURSPARE001_ID. For example, rows (A, 1), (A, 2) and (B, 1) can all exist, but a
                ' second (A, 1) cannot.
                LoadPrimaryKeyArray(primaryKeys, strTable, strTable & "_ID", "")

                ' CompanyNumber is the only column that ties a slip row to its summary row. The
                ' constraint above names only CompanyNumber, so a slip row is matched to its
                ' summary by company, not by the OURSPARE001SUM_ID column.
                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                ' Gives "OURSPARE001_ID", the column named by both the index entry and the second
                ' key entry above.
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                ' SlipNum is an integer kept apart from OURSPARE001_ID. Only the _ID column is
                ' part of the key, so nothing in this layout stops two slip rows of one company
                ' from holding the same SlipNum.
                LoadFieldArray(fields, tableName, "", "SlipNum", EFT.Int, 0, False, "!X!", False)
                ' 36 characters fits a GUID in hyphenated text form, the same width as
                ' CompanyNumber.
                LoadFieldArray(fields, tableName, "", "SlipGuid", EFT.Str, 36, False, "!X!", False)
                ' EmailAddress is 255 characters wide, the same width as PdfFilename. EmailAddress
                ' passes True in the seventh argument, while PdfFilename and EmailStatus pass
                ' False.
                LoadFieldArray(fields, tableName, "", "EmailAddress", EFT.Str, 255, True, "!X!", False)
                ' OkToEmailSlip gets the text "True" as its default. NeedTotals and
                ' LanguageEnglish on the summary tables are the other Booleans that do the same.
                LoadFieldArray(fields, tableName, "", "OkToEmailSlip", EFT.Boo, 0, True, "True", False)
                LoadFieldArray(fields, tableName, "", "PdfFilename", EFT.Str, 255, False, "!X!", False)
                ' EmailStatus is 30 characters, wider than the 15-character SlipStatusText and
                ' much wider than the one-character SlipStatus. Text cannot be copied between
                ' these status columns without risk of truncation.
                LoadFieldArray(fields, tableName, "", "EmailStatus", EFT.Str, 30, False, "!X!", False)
                ' Overrides is the ninth field here, after the e-mail columns, while summary and
                ' schedule tables add it right after CompanyNumber. Position in the fields list
                ' follows call order.
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)

                ' IsActive passes "!X!" in the default slot, unlike OkToEmailSlip, the other
                ' Boolean above it, which passes "True".
                LoadFieldArray(fields, tableName, "", "IsActive", EFT.Boo, 0, False, "!X!", False)
                ' One character wide, with default "O". Any status code stored here must be a
                ' single character.
                LoadFieldArray(fields, tableName, "", "SlipStatus", EFT.Str, 1, False, "O", False)
                ' Slip rows and their summary row both default Year to 2012.
                LoadFieldArray(fields, tableName, "", "Year", EFT.Shr, 0, False, "2012", False)

                ' Person names come in two forms: FirstName, LastName and Initial as separate
                ' parts, and Name as a single 30-character column. Each is added on its own, and
                ' nothing here links their contents.
                LoadFieldArray(fields, tableName, "", "FirstName", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "LastName", EFT.Str, 30, True, "!X!", False)
                ' Initial is one character wide, so it holds a single letter only.
                LoadFieldArray(fields, tableName, "", "Initial", EFT.Str, 1, True, "!X!", False)
                ' Name is 30 characters, the same width as FirstName and LastName, and narrower
                ' than the 65-character Name1ToPrint at the end of this layout.
                LoadFieldArray(fields, tableName, "", "Name", EFT.Str, 30, True, "!X!", False)
                ' All the name and address columns in this block pass True in the seventh argument
                ' and "!X!" in the default slot.
                LoadFieldArray(fields, tableName, "", "Address1", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Address2", EFT.Str, 30, True, "!X!", False)
                ' City is 28 characters, two narrower than the 30-character address lines above
                ' it.
                LoadFieldArray(fields, tableName, "", "City", EFT.Str, 28, True, "!X!", False)
                ' Prov is two characters and Country three, so each holds only a short code, not a
                ' full name.
                LoadFieldArray(fields, tableName, "", "Prov", EFT.Str, 2, True, "!X!", False)
                ' Postal is 10 characters of text rather than a number, so letters and leading
                ' zeros are kept.
                LoadFieldArray(fields, tableName, "", "Postal", EFT.Str, 10, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Country", EFT.Str, 3, True, "!X!", False)
                ' Each slip row carries its own Payments column, as the summary row does. Nothing
                ' in this method sums one into the other.
                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)
                ' SIN is held as 15-character text rather than a number, so leading zeros and any
                ' separators are kept as entered.
                LoadFieldArray(fields, tableName, "", "SIN", EFT.Str, 15, True, "!X!", False)
                ' One-character text whose default is the text "1", not a number.
                LoadFieldArray(fields, tableName, "", "RecType", EFT.Str, 1, True, "1", False)

                ' PartnershipID is nine characters of text, so a longer identifier will not fit.
                ' It passes True in the seventh argument, while TextAtTop after it passes False.
                LoadFieldArray(fields, tableName, "", "PartnershipID", EFT.Str, 9, True, "!X!", False)
                ' TextAtTop is 15 characters, the same width as SlipStatusText. Like the two
                ' flagged columns that follow, it passes False in the seventh argument.
                LoadFieldArray(fields, tableName, "", "TextAtTop", EFT.Str, 15, False, "!X!", False)

                ' These two columns carry NoConvert_CalcA where every other column in this table
                ' passes "". Name1ToPrint has the same 65 width as ContactNameToPrint on the
                ' summary table.
                LoadFieldArray(fields, tableName, NoConvert_CalcA, "Name1ToPrint", EFT.Str, 65, False, "!X!", False)
                ' This is the last field of the slip layout. A new slip column added here also has
                ' to go into every other slip Case and into OURSPAREXXX, or the slip tables stop
                ' matching.
                LoadFieldArray(fields, tableName, NoConvert_CalcA, "SlipStatusText", EFT.Str, 15, False, "!X!", False)

            '================================================================================================================================
            Case "OURSPARE002SUM"

                ' Same layout as OURSPARE001SUM, with every derived name following the table:
                ' index "OURSPARE002SUM_IDX" over "OURSPARE002SUM_ID".
                strTable = tableName.ToUpper
                ' Each numbered summary table hangs directly off T4ASUM, not off the summary table
                ' with the previous number, so the ten summary tables do not depend on one
                ' another.
                strFKTable = "T4ASUM"

                ' Gives "___OURSPARE002SUM", with parent T4ASUM.
                LoadForeignConstraintArray(constraints, "___" & strTable, strTable, strFKTable, "CompanyNumber")

                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' One summary row per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")

                ' Must keep the same type and size as CompanyNumber in OURSPARE002, which
                ' references this table.
                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)
                ' Built from the label as "OURSPARE002SUM_ID", the column the index entry names.
                ' Because the name is built rather than written out, renaming the Case label
                ' renames this column too.
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "NeedTotals", EFT.Boo, 0, False, "True", False)
                LoadFieldArray(fields, tableName, "", "InitRecordMethod", EFT.Str, 1, True, "!X!", False)

                LoadFieldArray(fields, tableName, "", "TradeName", EFT.Str, 35, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "PeriodEndDate", EFT.Dat, 0, False, "!X!", False)
                ' Slips, Year and Payments come in the same order here as in OURSPARE001SUM, so
                ' the field lists of the two summary tables line up entry for entry.
                LoadFieldArray(fields, tableName, "", "Slips", EFT.Int, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Year", EFT.Shr, 0, False, "2012", False)
                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "LanguageEnglish", EFT.Boo, 0, True, "True", False)
                LoadFieldArray(fields, tableName, "", "LanguageFrench", EFT.Boo, 0, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactFirst", EFT.Str, 11, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactLast", EFT.Str, 17, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactNameToPrint", EFT.Str, 65, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhone", EFT.Str, 10, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhoneAreaCode", EFT.Str, 3, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhoneExt", EFT.Str, 5, True, "!X!", False)

                LoadFieldArray(fields, tableName, "", "CertName", EFT.Str, 25, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "CertPosn", EFT.Str, 15, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "CertDate", EFT.Dat, 0, False, "!X!", False)


            '================================================================================================================================
            Case "OURSPARE002"

                ' The second slip table. It matches OURSPARE001 column for column, and every
                ' derived name is built from "OURSPARE002".
                strTable = tableName.ToUpper
                ' OURSPARE002SUM must exist before this constraint is applied, and each company
                ' needs its summary row before it gets slip rows here.
                strFKTable = "OURSPARE002SUM"

                ' Gives "___OURSPARE002_2", kept apart from "___OURSPARE002SUM".
                LoadForeignConstraintArray(constraints, "___" & strTable & "_2", strTable, strFKTable, "CompanyNumber")

                ' Gives the index "OURSPARE002_IDX" over "OURSPARE002_ID", kept apart from the
                ' summary table's "OURSPARE002SUM_IDX".
                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' Two-column key with the next call: many slips per company, each OURSPARE002_ID
                ' once per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")
                ' A worked example for this key: company X may hold OURSPARE002_ID values 1, 2 and
                ' 3. Inserting id 2 again for X is rejected, while id 2 for company Y is accepted.
                LoadPrimaryKeyArray(primaryKeys, strTable, strTable & "_ID", "")

                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                ' The second column of the slip layout, and the one named by both the index entry
                ' and the second key entry.
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "SlipNum", EFT.Int, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "SlipGuid", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "EmailAddress", EFT.Str, 255, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "OkToEmailSlip", EFT.Boo, 0, True, "True", False)
                ' PdfFilename is text of 255 characters, so a longer file name or path does not
                ' fit in this column.
                LoadFieldArray(fields, tableName, "", "PdfFilename", EFT.Str, 255, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "EmailStatus", EFT.Str, 30, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "IsActive", EFT.Boo, 0, False, "!X!", False)
                ' A one-character status. The 15-character SlipStatusText at the end of this
                ' layout is the status column flagged with NoConvert_CalcA.
                LoadFieldArray(fields, tableName, "", "SlipStatus", EFT.Str, 1, False, "O", False)
                LoadFieldArray(fields, tableName, "", "Year", EFT.Shr, 0, False, "2012", False)

                LoadFieldArray(fields, tableName, "", "FirstName", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "LastName", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Initial", EFT.Str, 1, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Name", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Address1", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Address2", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "City", EFT.Str, 28, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Prov", EFT.Str, 2, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Postal", EFT.Str, 10, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Country", EFT.Str, 3, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "SIN", EFT.Str, 15, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "RecType", EFT.Str, 1, True, "1", False)

                LoadFieldArray(fields, tableName, "", "PartnershipID", EFT.Str, 9, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "TextAtTop", EFT.Str, 15, False, "!X!", False)

                ' Only these two columns carry the NoConvert_CalcA flag.
                LoadFieldArray(fields, tableName, NoConvert_CalcA, "Name1ToPrint", EFT.Str, 65, False, "!X!", False)
                ' In every slip Case the two NoConvert_CalcA columns come last, so they are the
                ' final two field entries of each slip table.
                LoadFieldArray(fields, tableName, NoConvert_CalcA, "SlipStatusText", EFT.Str, 15, False, "!X!", False)

            '================================================================================================================================
            Case "OURSPARE003SUM"

                strTable = tableName.ToUpper
                ' Parent T4ASUM. Index "OURSPARE003SUM_IDX" over "OURSPARE003SUM_ID".
                strFKTable = "T4ASUM"

                ' Gives "___OURSPARE003SUM".
                LoadForeignConstraintArray(constraints, "___" & strTable, strTable, strFKTable, "CompanyNumber")

                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' One summary row per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")

                ' CompanyNumber is the first field of every Case in this method, and it is always
                ' text of width 36.
                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "NeedTotals", EFT.Boo, 0, False, "True", False)
                LoadFieldArray(fields, tableName, "", "InitRecordMethod", EFT.Str, 1, True, "!X!", False)

                LoadFieldArray(fields, tableName, "", "TradeName", EFT.Str, 35, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "PeriodEndDate", EFT.Dat, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Slips", EFT.Int, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Year", EFT.Shr, 0, False, "2012", False)
                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "LanguageEnglish", EFT.Boo, 0, True, "True", False)
                LoadFieldArray(fields, tableName, "", "LanguageFrench", EFT.Boo, 0, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactFirst", EFT.Str, 11, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactLast", EFT.Str, 17, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactNameToPrint", EFT.Str, 65, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhone", EFT.Str, 10, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhoneAreaCode", EFT.Str, 3, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhoneExt", EFT.Str, 5, True, "!X!", False)

                LoadFieldArray(fields, tableName, "", "CertName", EFT.Str, 25, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "CertPosn", EFT.Str, 15, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "CertDate", EFT.Dat, 0, False, "!X!", False)


            '================================================================================================================================
            Case "OURSPARE003"

                ' The third slip table. It adds the same 29 field entries as OURSPARE001, under
                ' names built from "OURSPARE003".
                strTable = tableName.ToUpper
                ' OURSPARE003SUM must exist first, and each CompanyNumber here needs a row there.
                strFKTable = "OURSPARE003SUM"

                ' Gives "___OURSPARE003_2".
                LoadForeignConstraintArray(constraints, "___" & strTable & "_2", strTable, strFKTable, "CompanyNumber")

                ' Gives the index "OURSPARE003_IDX" over "OURSPARE003_ID".
                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' Two-column key with the next call: each OURSPARE003_ID appears once per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")
                ' The _ID column named here is the same one indexed above, so the index and the
                ' second key column always refer to one column.
                LoadPrimaryKeyArray(primaryKeys, strTable, strTable & "_ID", "")

                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "SlipNum", EFT.Int, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "SlipGuid", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "EmailAddress", EFT.Str, 255, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "OkToEmailSlip", EFT.Boo, 0, True, "True", False)
                ' Of the e-mail group, EmailAddress and OkToEmailSlip pass True in the seventh
                ' argument, while PdfFilename and EmailStatus pass False.
                LoadFieldArray(fields, tableName, "", "PdfFilename", EFT.Str, 255, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "EmailStatus", EFT.Str, 30, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "IsActive", EFT.Boo, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "SlipStatus", EFT.Str, 1, False, "O", False)
                LoadFieldArray(fields, tableName, "", "Year", EFT.Shr, 0, False, "2012", False)

                LoadFieldArray(fields, tableName, "", "FirstName", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "LastName", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Initial", EFT.Str, 1, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Name", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Address1", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Address2", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "City", EFT.Str, 28, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Prov", EFT.Str, 2, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Postal", EFT.Str, 10, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Country", EFT.Str, 3, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "SIN", EFT.Str, 15, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "RecType", EFT.Str, 1, True, "1", False)

                LoadFieldArray(fields, tableName, "", "PartnershipID", EFT.Str, 9, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "TextAtTop", EFT.Str, 15, False, "!X!", False)

                LoadFieldArray(fields, tableName, NoConvert_CalcA, "Name1ToPrint", EFT.Str, 65, False, "!X!", False)
                ' This field list ends with the two NoConvert_CalcA columns, as OURSPARE001's
                ' does.
                LoadFieldArray(fields, tableName, NoConvert_CalcA, "SlipStatusText", EFT.Str, 15, False, "!X!", False)

            '================================================================================================================================
            Case "OURSPARE004SUM"

                strTable = tableName.ToUpper
                ' Parent T4ASUM. Index "OURSPARE004SUM_IDX" over "OURSPARE004SUM_ID".
                strFKTable = "T4ASUM"

                ' Gives "___OURSPARE004SUM".
                LoadForeignConstraintArray(constraints, "___" & strTable, strTable, strFKTable, "CompanyNumber")

                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' One summary row per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")

                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)
                ' Built from the label as "OURSPARE004SUM_ID". Summary tables add this column
                ' third, after Overrides.
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "NeedTotals", EFT.Boo, 0, False, "True", False)
                LoadFieldArray(fields, tableName, "", "InitRecordMethod", EFT.Str, 1, True, "!X!", False)

                LoadFieldArray(fields, tableName, "", "TradeName", EFT.Str, 35, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "PeriodEndDate", EFT.Dat, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Slips", EFT.Int, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Year", EFT.Shr, 0, False, "2012", False)
                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "LanguageEnglish", EFT.Boo, 0, True, "True", False)
                LoadFieldArray(fields, tableName, "", "LanguageFrench", EFT.Boo, 0, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactFirst", EFT.Str, 11, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactLast", EFT.Str, 17, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactNameToPrint", EFT.Str, 65, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhone", EFT.Str, 10, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhoneAreaCode", EFT.Str, 3, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhoneExt", EFT.Str, 5, True, "!X!", False)

                LoadFieldArray(fields, tableName, "", "CertName", EFT.Str, 25, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "CertPosn", EFT.Str, 15, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "CertDate", EFT.Dat, 0, False, "!X!", False)


            '================================================================================================================================
            Case "OURSPARE004"

                strTable = tableName.ToUpper
                ' OURSPARE004SUM must exist first, and each CompanyNumber here needs a row there.
                strFKTable = "OURSPARE004SUM"

                ' Gives "___OURSPARE004_2".
                LoadForeignConstraintArray(constraints, "___" & strTable & "_2", strTable, strFKTable, "CompanyNumber")

                ' Gives the index "OURSPARE004_IDX" over "OURSPARE004_ID".
                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' Two-column key with the next call: each OURSPARE004_ID appears once per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")
                ' The key reads CompanyNumber, then OURSPARE004_ID, because key columns are added
                ' in call order.
                LoadPrimaryKeyArray(primaryKeys, strTable, strTable & "_ID", "")

                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "SlipNum", EFT.Int, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "SlipGuid", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "EmailAddress", EFT.Str, 255, True, "!X!", False)
                ' OkToEmailSlip gets the text "True" as its default and passes True in the seventh
                ' argument.
                LoadFieldArray(fields, tableName, "", "OkToEmailSlip", EFT.Boo, 0, True, "True", False)
                LoadFieldArray(fields, tableName, "", "PdfFilename", EFT.Str, 255, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "EmailStatus", EFT.Str, 30, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "IsActive", EFT.Boo, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "SlipStatus", EFT.Str, 1, False, "O", False)
                LoadFieldArray(fields, tableName, "", "Year", EFT.Shr, 0, False, "2012", False)

                LoadFieldArray(fields, tableName, "", "FirstName", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "LastName", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Initial", EFT.Str, 1, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Name", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Address1", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Address2", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "City", EFT.Str, 28, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Prov", EFT.Str, 2, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Postal", EFT.Str, 10, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Country", EFT.Str, 3, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "SIN", EFT.Str, 15, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "RecType", EFT.Str, 1, True, "1", False)

                LoadFieldArray(fields, tableName, "", "PartnershipID", EFT.Str, 9, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "TextAtTop", EFT.Str, 15, False, "!X!", False)

                LoadFieldArray(fields, tableName, NoConvert_CalcA, "Name1ToPrint", EFT.Str, 65, False, "!X!", False)
                LoadFieldArray(fields, tableName, NoConvert_CalcA, "SlipStatusText", EFT.Str, 15, False, "!X!", False)

            '================================================================================================================================
            Case "OURSPARE005SUM"

                strTable = tableName.ToUpper
                ' Parent T4ASUM. Index "OURSPARE005SUM_IDX" over "OURSPARE005SUM_ID".
                strFKTable = "T4ASUM"

                ' Gives "___OURSPARE005SUM".
                LoadForeignConstraintArray(constraints, "___" & strTable, strTable, strFKTable, "CompanyNumber")

                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' One summary row per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")

                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)
                ' Built from the label as "OURSPARE005SUM_ID", the column the index entry above
                ' names.
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "NeedTotals", EFT.Boo, 0, False, "True", False)
                LoadFieldArray(fields, tableName, "", "InitRecordMethod", EFT.Str, 1, True, "!X!", False)

                LoadFieldArray(fields, tableName, "", "TradeName", EFT.Str, 35, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "PeriodEndDate", EFT.Dat, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Slips", EFT.Int, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Year", EFT.Shr, 0, False, "2012", False)
                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "LanguageEnglish", EFT.Boo, 0, True, "True", False)
                LoadFieldArray(fields, tableName, "", "LanguageFrench", EFT.Boo, 0, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactFirst", EFT.Str, 11, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactLast", EFT.Str, 17, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactNameToPrint", EFT.Str, 65, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhone", EFT.Str, 10, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhoneAreaCode", EFT.Str, 3, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhoneExt", EFT.Str, 5, True, "!X!", False)

                LoadFieldArray(fields, tableName, "", "CertName", EFT.Str, 25, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "CertPosn", EFT.Str, 15, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "CertDate", EFT.Dat, 0, False, "!X!", False)


            '================================================================================================================================
            Case "OURSPARE005"

                ' The fifth slip table, with the same 29 field entries as the other slip tables.
                strTable = tableName.ToUpper
                ' OURSPARE005SUM must exist first, and each CompanyNumber here needs a row there.
                strFKTable = "OURSPARE005SUM"

                ' Gives "___OURSPARE005_2".
                LoadForeignConstraintArray(constraints, "___" & strTable & "_2", strTable, strFKTable, "CompanyNumber")

                ' Gives the index "OURSPARE005_IDX" over "OURSPARE005_ID".
                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' Two-column key with the next call: each OURSPARE005_ID appears once per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")
                ' Second key column. Together with CompanyNumber it lets one company hold many
                ' slip rows here.
                LoadPrimaryKeyArray(primaryKeys, strTable, strTable & "_ID", "")

                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "SlipNum", EFT.Int, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "SlipGuid", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "EmailAddress", EFT.Str, 255, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "OkToEmailSlip", EFT.Boo, 0, True, "True", False)
                LoadFieldArray(fields, tableName, "", "PdfFilename", EFT.Str, 255, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "EmailStatus", EFT.Str, 30, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "IsActive", EFT.Boo, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "SlipStatus", EFT.Str, 1, False, "O", False)
                LoadFieldArray(fields, tableName, "", "Year", EFT.Shr, 0, False, "2012", False)

                LoadFieldArray(fields, tableName, "", "FirstName", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "LastName", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Initial", EFT.Str, 1, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Name", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Address1", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Address2", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "City", EFT.Str, 28, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Prov", EFT.Str, 2, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Postal", EFT.Str, 10, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Country", EFT.Str, 3, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "SIN", EFT.Str, 15, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "RecType", EFT.Str, 1, True, "1", False)

                LoadFieldArray(fields, tableName, "", "PartnershipID", EFT.Str, 9, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "TextAtTop", EFT.Str, 15, False, "!X!", False)

                LoadFieldArray(fields, tableName, NoConvert_CalcA, "Name1ToPrint", EFT.Str, 65, False, "!X!", False)
                ' Final slip field, flagged with NoConvert_CalcA like the entry before it.
                LoadFieldArray(fields, tableName, NoConvert_CalcA, "SlipStatusText", EFT.Str, 15, False, "!X!", False)

            '================================================================================================================================
            Case "OURSPARE006SUM"

                strTable = tableName.ToUpper
                ' Parent T4ASUM. Index "OURSPARE006SUM_IDX" over "OURSPARE006SUM_ID".
                strFKTable = "T4ASUM"

                ' Gives "___OURSPARE006SUM".
                LoadForeignConstraintArray(constraints, "___" & strTable, strTable, strFKTable, "CompanyNumber")

                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' One summary row per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")

                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)
                ' Built from the label as "OURSPARE006SUM_ID".
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "NeedTotals", EFT.Boo, 0, False, "True", False)
                LoadFieldArray(fields, tableName, "", "InitRecordMethod", EFT.Str, 1, True, "!X!", False)

                LoadFieldArray(fields, tableName, "", "TradeName", EFT.Str, 35, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "PeriodEndDate", EFT.Dat, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Slips", EFT.Int, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Year", EFT.Shr, 0, False, "2012", False)
                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "LanguageEnglish", EFT.Boo, 0, True, "True", False)
                LoadFieldArray(fields, tableName, "", "LanguageFrench", EFT.Boo, 0, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactFirst", EFT.Str, 11, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactLast", EFT.Str, 17, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactNameToPrint", EFT.Str, 65, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhone", EFT.Str, 10, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhoneAreaCode", EFT.Str, 3, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhoneExt", EFT.Str, 5, True, "!X!", False)

                LoadFieldArray(fields, tableName, "", "CertName", EFT.Str, 25, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "CertPosn", EFT.Str, 15, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "CertDate", EFT.Dat, 0, False, "!X!", False)


            '================================================================================================================================
            Case "OURSPARE006"

                ' The sixth slip table, with the same layout as the other slip tables.
                strTable = tableName.ToUpper
                ' OURSPARE006SUM must exist first, and each CompanyNumber here needs a row there.
                strFKTable = "OURSPARE006SUM"

                ' Gives "___OURSPARE006_2".
                LoadForeignConstraintArray(constraints, "___" & strTable & "_2", strTable, strFKTable, "CompanyNumber")

                ' Gives the index "OURSPARE006_IDX" over "OURSPARE006_ID".
                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' Two-column key with the next call: each OURSPARE006_ID appears once per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")
                ' Second key column. A repeated (CompanyNumber, OURSPARE006_ID) pair is rejected.
                LoadPrimaryKeyArray(primaryKeys, strTable, strTable & "_ID", "")

                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "SlipNum", EFT.Int, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "SlipGuid", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "EmailAddress", EFT.Str, 255, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "OkToEmailSlip", EFT.Boo, 0, True, "True", False)
                LoadFieldArray(fields, tableName, "", "PdfFilename", EFT.Str, 255, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "EmailStatus", EFT.Str, 30, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "IsActive", EFT.Boo, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "SlipStatus", EFT.Str, 1, False, "O", False)
                LoadFieldArray(fields, tableName, "", "Year", EFT.Shr, 0, False, "2012", False)

                LoadFieldArray(fields, tableName, "", "FirstName", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "LastName", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Initial", EFT.Str, 1, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Name", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Address1", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Address2", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "City", EFT.Str, 28, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Prov", EFT.Str, 2, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Postal", EFT.Str, 10, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Country", EFT.Str, 3, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "SIN", EFT.Str, 15, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "RecType", EFT.Str, 1, True, "1", False)

                LoadFieldArray(fields, tableName, "", "PartnershipID", EFT.Str, 9, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "TextAtTop", EFT.Str, 15, False, "!X!", False)

                LoadFieldArray(fields, tableName, NoConvert_CalcA, "Name1ToPrint", EFT.Str, 65, False, "!X!", False)
                LoadFieldArray(fields, tableName, NoConvert_CalcA, "SlipStatusText", EFT.Str, 15, False, "!X!", False)

            '================================================================================================================================
            Case "OURSPARE007SUM"

                strTable = tableName.ToUpper
                ' Parent T4ASUM. Index "OURSPARE007SUM_IDX" over "OURSPARE007SUM_ID".
                strFKTable = "T4ASUM"

                ' Gives "___OURSPARE007SUM".
                LoadForeignConstraintArray(constraints, "___" & strTable, strTable, strFKTable, "CompanyNumber")

                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' One summary row per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")

                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)
                ' Built from the label as "OURSPARE007SUM_ID". It is indexed but is not part of
                ' this table's key.
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "NeedTotals", EFT.Boo, 0, False, "True", False)
                LoadFieldArray(fields, tableName, "", "InitRecordMethod", EFT.Str, 1, True, "!X!", False)

                LoadFieldArray(fields, tableName, "", "TradeName", EFT.Str, 35, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "PeriodEndDate", EFT.Dat, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Slips", EFT.Int, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Year", EFT.Shr, 0, False, "2012", False)
                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "LanguageEnglish", EFT.Boo, 0, True, "True", False)
                LoadFieldArray(fields, tableName, "", "LanguageFrench", EFT.Boo, 0, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactFirst", EFT.Str, 11, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactLast", EFT.Str, 17, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactNameToPrint", EFT.Str, 65, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhone", EFT.Str, 10, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhoneAreaCode", EFT.Str, 3, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhoneExt", EFT.Str, 5, True, "!X!", False)

                LoadFieldArray(fields, tableName, "", "CertName", EFT.Str, 25, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "CertPosn", EFT.Str, 15, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "CertDate", EFT.Dat, 0, False, "!X!", False)


            '================================================================================================================================
            Case "OURSPARE007"

                ' The seventh slip table, same layout, with derived names built from
                ' "OURSPARE007".
                strTable = tableName.ToUpper
                ' OURSPARE007SUM must exist first, and each CompanyNumber here needs a row there.
                strFKTable = "OURSPARE007SUM"

                ' Gives "___OURSPARE007_2".
                LoadForeignConstraintArray(constraints, "___" & strTable & "_2", strTable, strFKTable, "CompanyNumber")

                ' Gives the index "OURSPARE007_IDX" over "OURSPARE007_ID".
                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' Two-column key with the next call: each OURSPARE007_ID appears once per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")
                ' Second key column after CompanyNumber.
                LoadPrimaryKeyArray(primaryKeys, strTable, strTable & "_ID", "")

                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "SlipNum", EFT.Int, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "SlipGuid", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "EmailAddress", EFT.Str, 255, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "OkToEmailSlip", EFT.Boo, 0, True, "True", False)
                LoadFieldArray(fields, tableName, "", "PdfFilename", EFT.Str, 255, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "EmailStatus", EFT.Str, 30, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "IsActive", EFT.Boo, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "SlipStatus", EFT.Str, 1, False, "O", False)
                LoadFieldArray(fields, tableName, "", "Year", EFT.Shr, 0, False, "2012", False)

                LoadFieldArray(fields, tableName, "", "FirstName", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "LastName", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Initial", EFT.Str, 1, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Name", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Address1", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Address2", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "City", EFT.Str, 28, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Prov", EFT.Str, 2, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Postal", EFT.Str, 10, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Country", EFT.Str, 3, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "SIN", EFT.Str, 15, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "RecType", EFT.Str, 1, True, "1", False)

                LoadFieldArray(fields, tableName, "", "PartnershipID", EFT.Str, 9, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "TextAtTop", EFT.Str, 15, False, "!X!", False)

                LoadFieldArray(fields, tableName, NoConvert_CalcA, "Name1ToPrint", EFT.Str, 65, False, "!X!", False)
                LoadFieldArray(fields, tableName, NoConvert_CalcA, "SlipStatusText", EFT.Str, 15, False, "!X!", False)

            '================================================================================================================================
            Case "OURSPARE008SUM"

                strTable = tableName.ToUpper
                ' Parent T4ASUM. Index "OURSPARE008SUM_IDX" over "OURSPARE008SUM_ID".
                strFKTable = "T4ASUM"

                ' Gives "___OURSPARE008SUM".
                LoadForeignConstraintArray(constraints, "___" & strTable, strTable, strFKTable, "CompanyNumber")

                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' One summary row per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")

                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)
                ' Built from the label as "OURSPARE008SUM_ID".
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "NeedTotals", EFT.Boo, 0, False, "True", False)
                LoadFieldArray(fields, tableName, "", "InitRecordMethod", EFT.Str, 1, True, "!X!", False)

                LoadFieldArray(fields, tableName, "", "TradeName", EFT.Str, 35, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "PeriodEndDate", EFT.Dat, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Slips", EFT.Int, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Year", EFT.Shr, 0, False, "2012", False)
                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "LanguageEnglish", EFT.Boo, 0, True, "True", False)
                LoadFieldArray(fields, tableName, "", "LanguageFrench", EFT.Boo, 0, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactFirst", EFT.Str, 11, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactLast", EFT.Str, 17, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactNameToPrint", EFT.Str, 65, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhone", EFT.Str, 10, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhoneAreaCode", EFT.Str, 3, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhoneExt", EFT.Str, 5, True, "!X!", False)

                LoadFieldArray(fields, tableName, "", "CertName", EFT.Str, 25, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "CertPosn", EFT.Str, 15, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "CertDate", EFT.Dat, 0, False, "!X!", False)


            '================================================================================================================================
            Case "OURSPARE008"

                strTable = tableName.ToUpper
                ' OURSPARE008SUM must exist first, and each CompanyNumber here needs a row there.
                strFKTable = "OURSPARE008SUM"

                ' Gives "___OURSPARE008_2".
                LoadForeignConstraintArray(constraints, "___" & strTable & "_2", strTable, strFKTable, "CompanyNumber")

                ' Gives the index "OURSPARE008_IDX" over "OURSPARE008_ID".
                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' Two-column key with the next call: each OURSPARE008_ID appears once per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")
                ' Second key column after CompanyNumber. The constraint name's "_2" suffix goes
                ' with this two-column key.
                LoadPrimaryKeyArray(primaryKeys, strTable, strTable & "_ID", "")

                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "SlipNum", EFT.Int, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "SlipGuid", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "EmailAddress", EFT.Str, 255, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "OkToEmailSlip", EFT.Boo, 0, True, "True", False)
                LoadFieldArray(fields, tableName, "", "PdfFilename", EFT.Str, 255, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "EmailStatus", EFT.Str, 30, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "IsActive", EFT.Boo, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "SlipStatus", EFT.Str, 1, False, "O", False)
                LoadFieldArray(fields, tableName, "", "Year", EFT.Shr, 0, False, "2012", False)

                LoadFieldArray(fields, tableName, "", "FirstName", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "LastName", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Initial", EFT.Str, 1, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Name", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Address1", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Address2", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "City", EFT.Str, 28, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Prov", EFT.Str, 2, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Postal", EFT.Str, 10, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Country", EFT.Str, 3, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "SIN", EFT.Str, 15, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "RecType", EFT.Str, 1, True, "1", False)

                LoadFieldArray(fields, tableName, "", "PartnershipID", EFT.Str, 9, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "TextAtTop", EFT.Str, 15, False, "!X!", False)

                LoadFieldArray(fields, tableName, NoConvert_CalcA, "Name1ToPrint", EFT.Str, 65, False, "!X!", False)
                LoadFieldArray(fields, tableName, NoConvert_CalcA, "SlipStatusText", EFT.Str, 15, False, "!X!", False)

            '================================================================================================================================
            Case "OURSPARE009SUM"

                strTable = tableName.ToUpper
                ' Parent T4ASUM. Index "OURSPARE009SUM_IDX" over "OURSPARE009SUM_ID".
                strFKTable = "T4ASUM"

                ' Gives "___OURSPARE009SUM".
                LoadForeignConstraintArray(constraints, "___" & strTable, strTable, strFKTable, "CompanyNumber")

                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' One summary row per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")

                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)
                ' Built from the label as "OURSPARE009SUM_ID".
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "NeedTotals", EFT.Boo, 0, False, "True", False)
                LoadFieldArray(fields, tableName, "", "InitRecordMethod", EFT.Str, 1, True, "!X!", False)

                LoadFieldArray(fields, tableName, "", "TradeName", EFT.Str, 35, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "PeriodEndDate", EFT.Dat, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Slips", EFT.Int, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Year", EFT.Shr, 0, False, "2012", False)
                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "LanguageEnglish", EFT.Boo, 0, True, "True", False)
                LoadFieldArray(fields, tableName, "", "LanguageFrench", EFT.Boo, 0, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactFirst", EFT.Str, 11, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactLast", EFT.Str, 17, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactNameToPrint", EFT.Str, 65, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhone", EFT.Str, 10, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhoneAreaCode", EFT.Str, 3, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhoneExt", EFT.Str, 5, True, "!X!", False)

                LoadFieldArray(fields, tableName, "", "CertName", EFT.Str, 25, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "CertPosn", EFT.Str, 15, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "CertDate", EFT.Dat, 0, False, "!X!", False)


            '================================================================================================================================
            Case "OURSPARE009"

                strTable = tableName.ToUpper
                ' OURSPARE009SUM must exist first, and each CompanyNumber here needs a row there.
                strFKTable = "OURSPARE009SUM"

                ' Gives "___OURSPARE009_2".
                LoadForeignConstraintArray(constraints, "___" & strTable & "_2", strTable, strFKTable, "CompanyNumber")

                ' Gives the index "OURSPARE009_IDX" over "OURSPARE009_ID".
                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' Two-column key with the next call: each OURSPARE009_ID appears once per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")
                ' Second key column after CompanyNumber.
                LoadPrimaryKeyArray(primaryKeys, strTable, strTable & "_ID", "")

                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "SlipNum", EFT.Int, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "SlipGuid", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "EmailAddress", EFT.Str, 255, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "OkToEmailSlip", EFT.Boo, 0, True, "True", False)
                LoadFieldArray(fields, tableName, "", "PdfFilename", EFT.Str, 255, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "EmailStatus", EFT.Str, 30, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "IsActive", EFT.Boo, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "SlipStatus", EFT.Str, 1, False, "O", False)
                LoadFieldArray(fields, tableName, "", "Year", EFT.Shr, 0, False, "2012", False)

                LoadFieldArray(fields, tableName, "", "FirstName", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "LastName", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Initial", EFT.Str, 1, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Name", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Address1", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Address2", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "City", EFT.Str, 28, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Prov", EFT.Str, 2, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Postal", EFT.Str, 10, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Country", EFT.Str, 3, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "SIN", EFT.Str, 15, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "RecType", EFT.Str, 1, True, "1", False)

                LoadFieldArray(fields, tableName, "", "PartnershipID", EFT.Str, 9, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "TextAtTop", EFT.Str, 15, False, "!X!", False)

                LoadFieldArray(fields, tableName, NoConvert_CalcA, "Name1ToPrint", EFT.Str, 65, False, "!X!", False)
                LoadFieldArray(fields, tableName, NoConvert_CalcA, "SlipStatusText", EFT.Str, 15, False, "!X!", False)

            '================================================================================================================================
            Case "OURSPARE010SUM"

                strTable = tableName.ToUpper
                ' Parent T4ASUM. Index "OURSPARE010SUM_IDX" over "OURSPARE010SUM_ID".
                strFKTable = "T4ASUM"

                ' Gives "___OURSPARE010SUM".
                LoadForeignConstraintArray(constraints, "___" & strTable, strTable, strFKTable, "CompanyNumber")

                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' One summary row per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")

                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)
                ' Built from the label as "OURSPARE010SUM_ID".
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "NeedTotals", EFT.Boo, 0, False, "True", False)
                LoadFieldArray(fields, tableName, "", "InitRecordMethod", EFT.Str, 1, True, "!X!", False)

                LoadFieldArray(fields, tableName, "", "TradeName", EFT.Str, 35, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "PeriodEndDate", EFT.Dat, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Slips", EFT.Int, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Year", EFT.Shr, 0, False, "2012", False)
                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "LanguageEnglish", EFT.Boo, 0, True, "True", False)
                LoadFieldArray(fields, tableName, "", "LanguageFrench", EFT.Boo, 0, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactFirst", EFT.Str, 11, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactLast", EFT.Str, 17, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactNameToPrint", EFT.Str, 65, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhone", EFT.Str, 10, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhoneAreaCode", EFT.Str, 3, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhoneExt", EFT.Str, 5, True, "!X!", False)

                LoadFieldArray(fields, tableName, "", "CertName", EFT.Str, 25, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "CertPosn", EFT.Str, 15, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "CertDate", EFT.Dat, 0, False, "!X!", False)

            '================================================================================================================================
            Case "OURSPARE010"

                strTable = tableName.ToUpper
                ' OURSPARE010SUM must exist first, and each CompanyNumber here needs a row there.
                strFKTable = "OURSPARE010SUM"

                ' Gives "___OURSPARE010_2".
                LoadForeignConstraintArray(constraints, "___" & strTable & "_2", strTable, strFKTable, "CompanyNumber")

                ' Gives the index "OURSPARE010_IDX" over "OURSPARE010_ID".
                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' Two-column key with the next call: each OURSPARE010_ID appears once per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")
                ' Second key column after CompanyNumber.
                LoadPrimaryKeyArray(primaryKeys, strTable, strTable & "_ID", "")

                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "SlipNum", EFT.Int, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "SlipGuid", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "EmailAddress", EFT.Str, 255, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "OkToEmailSlip", EFT.Boo, 0, True, "True", False)
                LoadFieldArray(fields, tableName, "", "PdfFilename", EFT.Str, 255, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "EmailStatus", EFT.Str, 30, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "IsActive", EFT.Boo, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "SlipStatus", EFT.Str, 1, False, "O", False)
                LoadFieldArray(fields, tableName, "", "Year", EFT.Shr, 0, False, "2012", False)

                LoadFieldArray(fields, tableName, "", "FirstName", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "LastName", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Initial", EFT.Str, 1, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Name", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Address1", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Address2", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "City", EFT.Str, 28, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Prov", EFT.Str, 2, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Postal", EFT.Str, 10, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Country", EFT.Str, 3, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "SIN", EFT.Str, 15, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "RecType", EFT.Str, 1, True, "1", False)

                LoadFieldArray(fields, tableName, "", "PartnershipID", EFT.Str, 9, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "TextAtTop", EFT.Str, 15, False, "!X!", False)

                LoadFieldArray(fields, tableName, NoConvert_CalcA, "Name1ToPrint", EFT.Str, 65, False, "!X!", False)
                ' Last entry of the tenth pair. The schedule tables that follow do not share the
                ' summary and slip layouts.
                LoadFieldArray(fields, tableName, NoConvert_CalcA, "SlipStatusText", EFT.Str, 15, False, "!X!", False)

            '================================================================================================================================
            Case "OURSPARESCH001"

                strTable = tableName.ToUpper
                ' Schedule tables hang off T3RET through CompanyNumber, not off T4ASUM. T3RET has
                ' to exist before this constraint is applied.
                strFKTable = "T3RET"

                ' Gives "___OURSPARESCH001" without the "_2" suffix, matching the single-column
                ' key below.
                LoadForeignConstraintArray(constraints, "___" & strTable, strTable, strFKTable, "CompanyNumber")

                ' Gives the index "OURSPARESCH001_IDX" over "OURSPARESCH001_ID". The SCH in the
                ' label keeps these names apart from the OURSPARE001 pair.
                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' CompanyNumber alone is the key, so this schedule holds at most one row per
                ' company.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")

                ' The first five fields of every schedule table match the first five of the
                ' summary tables in name, type, size and order: CompanyNumber, Overrides, the _ID
                ' column, NeedTotals and InitRecordMethod.
                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)
                ' Built from the label as "OURSPARESCH001_ID". Here, as in the summary tables, it
                ' comes after Overrides.
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                ' Every schedule table gives NeedTotals the default text "True", as the summary
                ' tables do.
                LoadFieldArray(fields, tableName, "", "NeedTotals", EFT.Boo, 0, False, "True", False)
                ' A one-character text column that passes True in the seventh argument, the same
                ' as on the summary tables.
                LoadFieldArray(fields, tableName, "", "InitRecordMethod", EFT.Str, 1, True, "!X!", False)

                ' Beyond the common header columns, this schedule carries only Payments.
                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)

            '================================================================================================================================
            Case "OURSPARESCH002"

                strTable = tableName.ToUpper
                ' Parent T3RET.
                strFKTable = "T3RET"

                ' Gives "___OURSPARESCH002_2", which goes with the two-column key below.
                LoadForeignConstraintArray(constraints, "___" & strTable & "_2", strTable, strFKTable, "CompanyNumber")

                ' Gives the index "OURSPARESCH002_IDX" over "OURSPARESCH002_ID".
                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' With the next call this makes a two-column key, so one company can hold many
                ' rows here, each OURSPARESCH002_ID once per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")
                ' Second key column. This table shares its header columns with the summary tables,
                ' but unlike them it lets a company hold several rows.
                LoadPrimaryKeyArray(primaryKeys, strTable, strTable & "_ID", "")

                ' Even with many rows per company, the constraint points at T3RET by CompanyNumber
                ' alone, so every row here needs that company's T3RET row first.
                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "NeedTotals", EFT.Boo, 0, False, "True", False)
                LoadFieldArray(fields, tableName, "", "InitRecordMethod", EFT.Str, 1, True, "!X!", False)

                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)

                ' The only text column among this schedule's own fields. The amounts after it are
                ' decimals with size 0, like every non-text column in this file.
                LoadFieldArray(fields, tableName, "", "Issuer", EFT.Str, 30, False, "!X!", False)
                ' Actual_E and Actual are two separate decimal columns next to each other. Nothing
                ' in this method derives one from the other.
                LoadFieldArray(fields, tableName, "", "Actual_E", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Actual", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Interest", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Other", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ForInc", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ForTax", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Royalties", EFT.Dec, 0, False, "!X!", False)
                ' Spelled Capgains, with a lower-case g. OURSPARESCH003 names its column CapGains
                ' and OURSPARESCH004 uses CapitalGains, so each column has to be named exactly as
                ' written in its own Case.
                LoadFieldArray(fields, tableName, "", "Capgains", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Accrued", EFT.Dec, 0, False, "!X!", False)

            '================================================================================================================================
            Case "OURSPARESCH003"

                strTable = tableName.ToUpper
                ' Parent T3RET.
                strFKTable = "T3RET"

                ' Gives "___OURSPARESCH003_2".
                LoadForeignConstraintArray(constraints, "___" & strTable & "_2", strTable, strFKTable, "CompanyNumber")

                ' Gives the index "OURSPARESCH003_IDX" over "OURSPARESCH003_ID".
                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' Two-column key with the next call: many rows per company, each OURSPARESCH003_ID
                ' once per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")
                ' Second key column after CompanyNumber, so this schedule can hold several rows
                ' per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, strTable & "_ID", "")

                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "NeedTotals", EFT.Boo, 0, False, "True", False)
                LoadFieldArray(fields, tableName, "", "InitRecordMethod", EFT.Str, 1, True, "!X!", False)

                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "Issuer", EFT.Str, 30, False, "!X!", False)
                ' The business, professional, commission, farming and fishing amounts come in Net
                ' and Gross pairs, Net first in each pair, and all are decimals.
                LoadFieldArray(fields, tableName, "", "NetBusiness", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "GrossBusiness", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "NetProfessional", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "GrossProfessional", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "NetCommission", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "GrossCommission", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "NetFarming", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "GrossFarming", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "NetFishing", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "GrossFishing", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ForeignNetBusiness", EFT.Dec, 0, False, "!X!", False)
                ' A 3-character text column that sits next to ForeignNetBusiness. The same width
                ' is used for ForeignNetRentalCountry, ForeignDividendsCountry and Country on the
                ' slip tables.
                LoadFieldArray(fields, tableName, "", "ForeignNetBusIncCountry", EFT.Str, 3, False, "!X!", False)
                ' NetTotalIncome and GrossTotalIncome are stored columns. Nothing in this method
                ' computes them from the Net and Gross pairs above.
                LoadFieldArray(fields, tableName, "", "NetTotalIncome", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "GrossTotalIncome", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "LossCarryForward", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "NetRental", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "GrossRental", EFT.Dec, 0, False, "!X!", False)
                ' A decimal amount placed between the rental figures and ForeignNetRental. Like
                ' the other amounts it passes size 0 and "!X!".
                LoadFieldArray(fields, tableName, "", "PartnersShareOfCCA", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ForeignNetRental", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ForeignNetRentalCountry", EFT.Str, 3, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Interest", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Dividends", EFT.Dec, 0, False, "!X!", False)
                ' Dividends and Dividends_E are separate decimals, following the same _E pattern
                ' as Actual and Actual_E in OURSPARESCH002 and OURSPARESCH004.
                LoadFieldArray(fields, tableName, "", "Dividends_E", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ForeignDividends", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ForeignDividendsCountry", EFT.Str, 3, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "BusinessInvestmentLoss", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "CarryingCharges", EFT.Dec, 0, False, "!X!", False)
                ' CapGains and CapGainsRes are two separate decimal columns. This table spells the
                ' name with an upper-case G, unlike Capgains in OURSPARESCH002.
                LoadFieldArray(fields, tableName, "", "CapGains", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "CapGainsRes", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Charitable", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Cultural", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "FederalTax", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ForeignInvestmentIncomeTaxPaid", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ForeignRentalIncomeTaxPaid", EFT.Dec, 0, False, "!X!", False)
                ' The three foreign tax-paid columns end this layout. Each is a decimal that
                ' passes size 0 and "!X!", like every other amount in this schedule.
                LoadFieldArray(fields, tableName, "", "ForeignBusinessIncomeTaxPaid", EFT.Dec, 0, False, "!X!", False)

            '================================================================================================================================
            Case "OURSPARESCH004"

                strTable = tableName.ToUpper
                ' Parent T3RET.
                strFKTable = "T3RET"

                ' Gives "___OURSPARESCH004_2".
                LoadForeignConstraintArray(constraints, "___" & strTable & "_2", strTable, strFKTable, "CompanyNumber")

                ' Gives the index "OURSPARESCH004_IDX" over "OURSPARESCH004_ID".
                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' Two-column key with the next call: many rows per company, each OURSPARESCH004_ID
                ' once per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")
                ' Second key column after CompanyNumber, so this schedule can hold several rows
                ' per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, strTable & "_ID", "")

                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "NeedTotals", EFT.Boo, 0, False, "True", False)
                LoadFieldArray(fields, tableName, "", "InitRecordMethod", EFT.Str, 1, True, "!X!", False)

                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "Issuer", EFT.Str, 30, False, "!X!", False)
                ' Actual_E ends in an upper-case E, while Pension60_e below ends in a lower-case
                ' e. Use each spelling as written.
                LoadFieldArray(fields, tableName, "", "Actual_E", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Actual", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "OtherIncome", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "CapitalGains", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "LumpSumPension", EFT.Dec, 0, False, "!X!", False)
                ' Spelled Pension60_e, with a lower-case suffix. Code that looks the column up by
                ' this name has to match it exactly.
                LoadFieldArray(fields, tableName, "", "Pension60_e", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Insurance", EFT.Dec, 0, False, "!X!", False)
                ' A decimal amount like its neighbours, added under the name exactly as written.
                LoadFieldArray(fields, tableName, "", "XII", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ForeignBusIncome", EFT.Dec, 0, False, "!X!", False)
                ' The foreign business group orders its columns amount, tax paid, country. The
                ' foreign non-business group below orders them amount, country, tax paid.
                LoadFieldArray(fields, tableName, "", "ForeignBusIncomeTaxPaid", EFT.Dec, 0, False, "!X!", False)
                ' 3-character text, like the other country columns in this file.
                LoadFieldArray(fields, tableName, "", "ForeignBusIncomeCountry", EFT.Str, 3, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ForeignNonBusIncome", EFT.Dec, 0, False, "!X!", False)
                ' A 3-character country code sitting between the non-business amount and its tax
                ' paid.
                LoadFieldArray(fields, tableName, "", "ForeignNonBusIncomeCountry", EFT.Str, 3, False, "!X!", False)
                ' Last field of this schedule. Like every amount here, it is a decimal with size
                ' 0.
                LoadFieldArray(fields, tableName, "", "ForeignNonBusIncomeTaxPaid", EFT.Dec, 0, False, "!X!", False)


            '================================================================================================================================
            Case "OURSPARESCH005"

                strTable = tableName.ToUpper
                ' Parent T3RET. Index "OURSPARESCH005_IDX" over "OURSPARESCH005_ID".
                strFKTable = "T3RET"

                ' Gives "___OURSPARESCH005".
                LoadForeignConstraintArray(constraints, "___" & strTable, strTable, strFKTable, "CompanyNumber")

                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' One row per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")

                ' OURSPARESCH005 through OURSPARESCH010 use the same six-field layout as
                ' OURSPARESCH001 and differ only in the names built from the label.
                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "NeedTotals", EFT.Boo, 0, False, "True", False)
                LoadFieldArray(fields, tableName, "", "InitRecordMethod", EFT.Str, 1, True, "!X!", False)

                ' Payments is the only field after the shared header columns here, as in the other
                ' one-row schedules.
                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)

            '================================================================================================================================
            Case "OURSPARESCH006"

                strTable = tableName.ToUpper
                ' Parent T3RET. Index "OURSPARESCH006_IDX" over "OURSPARESCH006_ID".
                strFKTable = "T3RET"

                ' Gives "___OURSPARESCH006".
                LoadForeignConstraintArray(constraints, "___" & strTable, strTable, strFKTable, "CompanyNumber")

                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' One row per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")

                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)
                ' Built from the label as "OURSPARESCH006_ID".
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "NeedTotals", EFT.Boo, 0, False, "True", False)
                LoadFieldArray(fields, tableName, "", "InitRecordMethod", EFT.Str, 1, True, "!X!", False)

                ' The schedule's only field beyond the shared header columns.
                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)

            '================================================================================================================================
            Case "OURSPARESCH007"

                strTable = tableName.ToUpper
                ' Parent T3RET. Index "OURSPARESCH007_IDX" over "OURSPARESCH007_ID".
                strFKTable = "T3RET"

                ' Gives "___OURSPARESCH007".
                LoadForeignConstraintArray(constraints, "___" & strTable, strTable, strFKTable, "CompanyNumber")

                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' One row per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")

                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)
                ' Built from the label as "OURSPARESCH007_ID".
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "NeedTotals", EFT.Boo, 0, False, "True", False)
                LoadFieldArray(fields, tableName, "", "InitRecordMethod", EFT.Str, 1, True, "!X!", False)

                ' The schedule's only field beyond the shared header columns.
                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)

            '================================================================================================================================
            Case "OURSPARESCH008"

                strTable = tableName.ToUpper
                ' Parent T3RET. Index "OURSPARESCH008_IDX" over "OURSPARESCH008_ID".
                strFKTable = "T3RET"

                ' Gives "___OURSPARESCH008".
                LoadForeignConstraintArray(constraints, "___" & strTable, strTable, strFKTable, "CompanyNumber")

                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' One row per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")

                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)
                ' Built from the label as "OURSPARESCH008_ID".
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "NeedTotals", EFT.Boo, 0, False, "True", False)
                LoadFieldArray(fields, tableName, "", "InitRecordMethod", EFT.Str, 1, True, "!X!", False)

                ' The schedule's only field beyond the shared header columns.
                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)

            '================================================================================================================================
            Case "OURSPARESCH009"

                strTable = tableName.ToUpper
                ' Parent T3RET. Index "OURSPARESCH009_IDX" over "OURSPARESCH009_ID".
                strFKTable = "T3RET"

                ' Gives "___OURSPARESCH009".
                LoadForeignConstraintArray(constraints, "___" & strTable, strTable, strFKTable, "CompanyNumber")

                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' One row per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")

                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)
                ' Built from the label as "OURSPARESCH009_ID".
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "NeedTotals", EFT.Boo, 0, False, "True", False)
                LoadFieldArray(fields, tableName, "", "InitRecordMethod", EFT.Str, 1, True, "!X!", False)

                ' The schedule's only field beyond the shared header columns.
                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)

            '================================================================================================================================
            Case "OURSPARESCH010"

                strTable = tableName.ToUpper
                ' Parent T3RET. Index "OURSPARESCH010_IDX" over "OURSPARESCH010_ID".
                strFKTable = "T3RET"

                ' Gives "___OURSPARESCH010".
                LoadForeignConstraintArray(constraints, "___" & strTable, strTable, strFKTable, "CompanyNumber")

                ' Gives the index "OURSPARESCH010_IDX" over "OURSPARESCH010_ID".
                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' One row per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")

                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "NeedTotals", EFT.Boo, 0, False, "True", False)
                LoadFieldArray(fields, tableName, "", "InitRecordMethod", EFT.Str, 1, True, "!X!", False)

                ' The last field of the last numbered schedule. After this come only the XXX
                ' layouts.
                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)


            '================================================================================================================================
            '================================================================================================================================
            '================================================================================================================================
            Case "OURSPAREXXXSUM"

                'copy and paste

                strTable = tableName.ToUpper
                ' When copied for a new summary table, the Case label sets every derived name;
                ' only the parent table here needs changing by hand.
                strFKTable = "T4ASUM"

                ' Gives "___OURSPAREXXXSUM".
                LoadForeignConstraintArray(constraints, "___" & strTable, strTable, strFKTable, "CompanyNumber")

                ' Gives the index "OURSPAREXXXSUM_IDX" over "OURSPAREXXXSUM_ID". A copy with a new
                ' label gets matching names without further edits.
                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' One summary row per company, as in the numbered summary tables.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")

                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)
                ' Built from the label as "OURSPAREXXXSUM_ID", third in the list after Overrides.
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "NeedTotals", EFT.Boo, 0, False, "True", False)
                LoadFieldArray(fields, tableName, "", "InitRecordMethod", EFT.Str, 1, True, "!X!", False)

                LoadFieldArray(fields, tableName, "", "TradeName", EFT.Str, 35, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "PeriodEndDate", EFT.Dat, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Slips", EFT.Int, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Year", EFT.Shr, 0, False, "2012", False)
                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "LanguageEnglish", EFT.Boo, 0, True, "True", False)
                LoadFieldArray(fields, tableName, "", "LanguageFrench", EFT.Boo, 0, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactFirst", EFT.Str, 11, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactLast", EFT.Str, 17, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactNameToPrint", EFT.Str, 65, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhone", EFT.Str, 10, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhoneAreaCode", EFT.Str, 3, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "ContactPhoneExt", EFT.Str, 5, True, "!X!", False)

                LoadFieldArray(fields, tableName, "", "CertName", EFT.Str, 25, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "CertPosn", EFT.Str, 15, True, "!X!", False)
                ' Down to here the layout matches OURSPARE001SUM field for field, so a copy of
                ' this Case starts as a complete summary layout.
                LoadFieldArray(fields, tableName, "", "CertDate", EFT.Dat, 0, False, "!X!", False)

            '================================================================================================================================
            'case not used to see fields in GR, so we'll use ...XXXS for a T5 sample
            Case "OURSPAREXXXS"

                'copy and paste

                strTable = tableName.ToUpper
                ' This sample's parent is T5SUM, so T5SUM has to exist before its constraint is
                ' applied.
                strFKTable = "T5SUM"

                ' Gives "___OURSPAREXXXS".
                LoadForeignConstraintArray(constraints, "___" & strTable, strTable, strFKTable, "CompanyNumber")

                ' Gives the index "OURSPAREXXXS_IDX" over "OURSPAREXXXS_ID".
                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' A single-column key, so this table holds one row per company, which goes with
                ' the constraint name having no "_2" suffix.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")

                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)
                ' Built from the label as "OURSPAREXXXS_ID". The fields before Payments match the
                ' schedule tables' header columns in order.
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "NeedTotals", EFT.Boo, 0, False, "True", False)
                LoadFieldArray(fields, tableName, "", "InitRecordMethod", EFT.Str, 1, True, "!X!", False)

                ' Only the common header columns plus Payments.
                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)

            '================================================================================================================================
            Case "OURSPAREXXX"

                strTable = tableName.ToUpper
                ' This template's parent is T4ASUM. A copy that should point at its own summary
                ' table needs that name here instead.
                strFKTable = "T4ASUM"

                ' Gives "___OURSPAREXXX_2".
                LoadForeignConstraintArray(constraints, "___" & strTable & "_2", strTable, strFKTable, "CompanyNumber")

                ' Gives the index "OURSPAREXXX_IDX" over "OURSPAREXXX_ID".
                LoadIndexArray(indexes, strTable, strTable & "_IDX", strTable & "_ID")
                ' Two-column key with the next call: many rows per company, each OURSPAREXXX_ID
                ' once per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, "CompanyNumber", "")
                ' Second key column. Each OURSPAREXXX_ID value may appear once per company.
                LoadPrimaryKeyArray(primaryKeys, strTable, strTable & "_ID", "")

                LoadFieldArray(fields, tableName, "", "CompanyNumber", EFT.Str, 36, False, "!X!", False)
                ' As in the numbered slip tables, the _ID column comes second and Overrides comes
                ' later, after EmailStatus.
                LoadFieldArray(fields, tableName, "", strTable & "_ID", EFT.Int, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "SlipNum", EFT.Int, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "SlipGuid", EFT.Str, 36, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "EmailAddress", EFT.Str, 255, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "OkToEmailSlip", EFT.Boo, 0, True, "True", False)
                LoadFieldArray(fields, tableName, "", "PdfFilename", EFT.Str, 255, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "EmailStatus", EFT.Str, 30, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Overrides", EFT.Ove, 0, False, "!X!", False)

                LoadFieldArray(fields, tableName, "", "IsActive", EFT.Boo, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "SlipStatus", EFT.Str, 1, False, "O", False)
                ' Down to here the layout matches the numbered slip tables, including the Year and
                ' SlipStatus defaults.
                LoadFieldArray(fields, tableName, "", "Year", EFT.Shr, 0, False, "2012", False)

                LoadFieldArray(fields, tableName, "", "FirstName", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "LastName", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Initial", EFT.Str, 1, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Name", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Address1", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Address2", EFT.Str, 30, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "City", EFT.Str, 28, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Prov", EFT.Str, 2, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Postal", EFT.Str, 10, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Country", EFT.Str, 3, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "Payments", EFT.Dec, 0, False, "!X!", False)
                LoadFieldArray(fields, tableName, "", "SIN", EFT.Str, 15, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "RecType", EFT.Str, 1, True, "1", False)

                LoadFieldArray(fields, tableName, "", "PartnershipID", EFT.Str, 9, True, "!X!", False)
                LoadFieldArray(fields, tableName, "", "TextAtTop", EFT.Str, 15, False, "!X!", False)

                ' Only these two columns carry the NoConvert_CalcA flag in this template.
                LoadFieldArray(fields, tableName, NoConvert_CalcA, "Name1ToPrint", EFT.Str, 65, False, "!X!", False)
                ' The last field of the final Case. After End Select the method returns without
                ' any step for names that matched no Case.
                LoadFieldArray(fields, tableName, NoConvert_CalcA, "SlipStatusText", EFT.Str, 15, False, "!X!", False)


        End Select
        '================================================================================================================================

    End Sub

End Class
End Namespace
