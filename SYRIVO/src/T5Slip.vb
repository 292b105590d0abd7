' Holds one T5 slip record (table T5, keyed by company number and T5_ID) and drives its data-entry
' form. It recalculates derived amounts and print names, validates codes, maintains the pick list
' and shows or hides the name controls. DoCalculationsOnThisDataEntryForm is the central pass,
' called from the focus, page, paste and deactivate handlers. It runs ScanOneSlip, keeps a
' snapshot of defaults in SS for the next new slip, and writes the row. A T5 can be tied to an
' R3Slip through matching slip GUIDs: GetLinkedSlip finds or creates that partner, MoveData copies
' recipient data (and, depending on the company's linking setting, amounts) in either direction,
' and UpdateDependentData reacts when the R3 side is updated or deleted.
Imports Common
Imports Common.Globals
Imports Common.Globals2
Imports Common.Globals3
Imports Common.ProgrammersModeVariables

Public Class T5Slip
  Inherits T5_Slip_Fields


  ''' <summary>
  ''' Cached partner slip. GetLinkedSlip reuses it only while its _T5SlipGuid still equals this
  ''' slip's _SlipGuid, and a deletion or an unlink in UpdateDependentData sets it back to Nothing.
  ''' </summary>
  Public LinkedR3Slip As R3Slip

  ''' <summary>
  ''' Raised with Add from AfterAdd, Delete from BeforeDelete, and Update at the end of every
  ''' completed calculation pass, so listeners can refresh.
  ''' </summary>
  Public Event DataChangedEvent(ByVal tableName As String, ByVal e As Globals3.ActionType)
  Public Event CloseRequestedEvent(ByVal sender As Object)
  ''' <summary>
  ''' Mode is "U" when the label of the current slip changes; slipId is T5_ID and itemName comes
  ''' from GetPickListItemName.
  ''' </summary>
  Public Event MaintainPicklistEvent(ByVal mode As String, ByVal slipId As Double, ByVal itemName As String)
  Public Event LoadPicklistEvent()

    ''' <summary>
    ''' When False, the next displayed calculation pass skips the prompt about removing the RL-3
    ''' slip and then sets this back to True. UpdateDependentData clears it when the user keeps the
    ''' T5 while its R3 is deleted.
    ''' </summary>
    Public VerifyNeedR3 As Boolean = True
  ''' <summary>
  ''' X means unresolved. MoveData replaces it with P when the company's UnLinkT5Rl3 flag is set, so
  ''' amounts are not copied between slips, or with A otherwise. CompanyNumberChanged2 sets it back
  ''' to X.
  ''' </summary>
  Public LinkingMethod As String = "X"


    ''' <summary>
    ''' Defaults carried from the last calculated slip to the next new one. It is filled at the end
    ''' of DoCalculationsOnThisDataEntryForm, read by InitFieldsDef, and disabled by Opening and
    ''' CompanyNumberChanged2.
    ''' </summary>
    Private SS As Snapshot

  Private Structure Snapshot
    Dim Enabled As Boolean

    Dim _NeedR3 As Boolean
    Dim _RecType, _TaxYear, _Prov, _Country As String, _FirstIndividual, _SecondIndividual As Boolean

  End Structure

  ''' <summary>
  ''' With isDirect the instance is a hidden worker on the main tax-slip connection with no
  ''' auto-add, as Setup2 and GetLinkedSlip build for related slips. Otherwise it backs a visible
  ''' form on the P connection, links the T5SUM and R3 forms, and initialises each new record
  ''' through BeforeAdd.
  ''' </summary>
  Public Sub New(Optional ByVal isDirect As Boolean = False)
    MyBase.new()

    MyBase.TableName = "T5"
    MyBase.KeyCount = 2
    MyBase.Key1Name = "CompanyNumber"
    MyBase.Key2Name = "T5_ID"
    MyBase.IdentityField = "T5_ID"

    MyBase.FormTitle = "T5 Slip"

    MyBase.AssociatedForms.Clear()

    If isDirect Then
      MyBase.AutoAddAtEof = False
      MyBase.ToBeDisplayed = False
      InitFields()

      DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Normal)
      MyBase.DTCrudx = DT.DataAccessInterface.DTMain

    Else

      MyBase.CustomTabStops = True
      MyBase.UseBackgroundWorkerOnUpdate = True
      MyBase.AutoAddAtEof = True
      MyBase.CanHavePickList = True

      MyBase.AssociatedForms.Add("T5SUM")
      MyBase.AssociatedForms.Add("R3")

      DT.DataAccessInterface.CreateTaxslipConnectionP("")

      MyBase.DTCrudx = DT.DataAccessInterface.DTMainP
      InitFields()

      ' Wiring BeforeAdd here makes every new visible record start from InitFields followed by
      ' InitFieldsDef, so the snapshot defaults apply.
      AddHandler Me.RequestedBeforeAddEvent, AddressOf BeforeAdd
      AddHandler Me.RequestedAfterAddEvent, AddressOf AfterAdd
    End If

    Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & CStr(" " & IIf(ToBeDisplayed, "Visible", "Hidden")))

  End Sub

  Public Sub Setup()
    CompanyNumber = Common.Globals.CurrentCompanyNumber

  End Sub

  ''' <summary>
  ''' Called once per associated form name. The R3 instance gets its own associated R3SUM form and
  ''' the hidden-class event handlers, so its changes can reach this slip through
  ''' UpdateDependentData.
  ''' </summary>
  Public Sub Setup2(ByVal deDriver As Object, ByVal relatedFormName As String)
    If relatedFormName = "T5SUM" Then
      deDriver.Add(New T5Summary(True, False))
    End If
    If relatedFormName = "R3" Then
      Dim x As New R3Slip(True)
      x.AssociatedForms.Add("R3SUM")
      deDriver.Add(x)
      deDriver.AddEventHandlersForHiddenClasses(x)

    End If

  End Sub

  Public Sub Setup3(ByVal x As Object)

  End Sub

  ''' <summary>
  ''' Builds Name1ToPrint and Name2ToPrint, used by the pick list and printing, from the recipient
  ''' type. Type 1 uses the first recipient's personal name parts. Type 2 chooses, per recipient,
  ''' between the personal parts and the free name line by the individual flags. Types 3, 4 and 5
  ''' use the free name lines. For last SMITH, first ANN and initial B the result is "SMITH, ANN B".
  ''' Any other type leaves both print names unchanged.
  ''' </summary>
  Public Sub PopulatePrintFieldsOnSlip()
    Select Case _RecType                                    ' 2011.09.02.03
      Case "1"
        Me._Name1ToPrint = Trim(_LastName1) & ", " & Trim(_FirstName1) & CStr(" " & _Initial1)
        _Name2ToPrint = ""
      Case "2"
        If Me._FirstIndividual Then
          Me._Name1ToPrint = Trim(_LastName1) & ", " & Trim(_FirstName1) & CStr(" " & _Initial1)
        Else
          _Name1ToPrint = Trim(_Name1)
        End If
        If Me._SecondIndividual Then
          Me._Name2ToPrint = Trim(_LastName2) & ", " & Trim(_FirstName2) & CStr(" " & _Initial2)
        Else
          _Name2ToPrint = Trim(_Name2)
        End If
      Case "3", "4", "5"
        ' Types 3, 4 and 5 are never a second individual, so the flag is cleared here.
        Me._SecondIndividual = False
        _Name1ToPrint = _Name1.Trim()
        _Name2ToPrint = _Name2.Trim()

    End Select
    ' With blank name parts the formula yields a comma, a space and a trailing space, which trims
    ' to a lone comma; that is treated as no name.
    If _Name1ToPrint.Trim() = "," Then
      _Name1ToPrint = ""
    End If
    If _Name2ToPrint.Trim() = "," Then
      _Name2ToPrint = ""
    End If

    ' SlipStatus mirrors the report code for O, A and C only. Any other code keeps the previous
    ' status, which isValid then turns into status text.
    Select Case _ReportCode
      Case "O"
        _SlipStatus = "O"
      Case "A"
        _SlipStatus = "A"
      Case "C"
        _SlipStatus = "C"
    End Select

  End Sub


  ''' <summary>
  ''' Marks every T5 slip of the company active or inactive in one pass. The filter is the same sum
  ''' of amounts as IsActiveSlip and must stay in step with it. The P connection is closed
  ''' afterwards unless the caller asks to keep it open.
  ''' </summary>
  Public Shared Sub SetIsActiveForAllSlips(ByVal companyNumber As String, Optional ByVal leaveConnectionOpen As Boolean = False, Optional ByVal initMode As String = "")
    Dim tmpFilter As String = "Actual + Actual_E + Taxable_E + Credit_E + Interest + CapGains + Taxable + Credit + Other + ForInc + ForTax + Royalties + Accrued + Resource <> 0"

    SetIsActiveForAllSlips_Code("T5", companyNumber, tmpFilter, initMode, "IsActive", "")
    If leaveConnectionOpen = False Then
      DT.DataAccessInterface.CloseTaxslipConnectionP()
    End If
  End Sub

  ''' <summary>
  ''' A slip is active when the sum of all amount fields is non-zero. Amounts that cancel out, such
  ''' as 5 and -5 with everything else zero, therefore count as inactive.
  ''' </summary>
  Public Function IsActiveSlip() As Boolean
    Return _Actual + _Actual_E + _Taxable_E + _Credit_E + _Interest + _
      _CapGains + _Taxable + _Credit + _Other + _
      _ForInc + _ForTax + _Royalties + _Accrued + _Resource <> 0
  End Function

  ''' <summary>
  ''' Copies a T5 and its R3 partner into one another. direction is T5_2_R3, T5_2_R3_PostImport or
  ''' R3_2_T5, in any case; an unknown direction still resolves the linking methods but copies
  ''' nothing. Recipient, address, email, currency and name fields always move, while amounts move
  ''' only when neither slip uses linking method P.
  ''' </summary>
  Public Shared Sub MoveData(ByVal direction As String, ByVal T5Slip As T5Slip, ByVal R3Slip As R3Slip)
    Dim skipOverR3Data As Boolean = False

    ' The post-import variant behaves as T5_2_R3. When amounts are not linked, it also sends the
    ' R3 amounts stored on the T5 record over to the R3 instead of leaving the R3's own amounts.
    If direction.ToUpper() = "T5_2_R3_PostImport".ToUpper() Then
      direction = "T5_2_R3"
      skipOverR3Data = True
    End If
    Dim NotLinkingOnValues As Boolean = False

    ' An unresolved method is settled once from the company row and then kept, so the lookup runs
    ' only on the first move after a company change. Either slip being P is enough to stop amount
    ' copying.
    If T5Slip.LinkingMethod = "X" Then
      If CBool(DT.DataAccessInterface.DLookup("UnLinkT5Rl3", "Company", "companynumber='" & Replace(T5Slip.CompanyNumber, "'", "''") & "'", "MAIN")) Then
        T5Slip.LinkingMethod = "P"
        NotLinkingOnValues = True
      Else
        T5Slip.LinkingMethod = "A"
      End If
    Else
      If T5Slip.LinkingMethod = "P" Then
        NotLinkingOnValues = True
      End If
    End If
    If R3Slip.LinkingMethod = "X" Then
      If CBool(DT.DataAccessInterface.DLookup("UnLinkT5Rl3", "Company", "companynumber='" & Replace(R3Slip.CompanyNumber, "'", "''") & "'", "MAIN")) Then
        R3Slip.LinkingMethod = "P"
        NotLinkingOnValues = True
      Else
        R3Slip.LinkingMethod = "A"
      End If
    Else
      If R3Slip.LinkingMethod = "P" Then
        NotLinkingOnValues = True
      End If
    End If

    Select Case direction.ToUpper()
      Case "T5_2_R3"
        R3Slip._FirstName1 = T5Slip._FirstName1
        R3Slip._LastName1 = T5Slip._LastName1
        R3Slip._Initial1 = T5Slip._Initial1
        R3Slip._FirstName2 = T5Slip._FirstName2
        R3Slip._LastName2 = T5Slip._LastName2
        R3Slip._Initial2 = T5Slip._Initial2
        R3Slip._Address1 = T5Slip._Address1
        R3Slip._Address2 = T5Slip._Address2
        R3Slip._City = T5Slip._City
        R3Slip._Country = T5Slip._Country
        R3Slip._Postal = T5Slip._Postal
        R3Slip._Prov = T5Slip._Prov
        R3Slip._SIN = T5Slip._SIN
        R3Slip._TaxYear = T5Slip._TaxYear
        ' With linked values the T5 amounts become the R3 amounts one to one; for example,
        ' CapGains 250.00 gives CapGainsR3 250.00.
        If Not NotLinkingOnValues Then
          R3Slip._CapGainsR3 = T5Slip._CapGains
          R3Slip._ForTaxR3 = T5Slip._ForTax
          R3Slip._ForIncR3 = T5Slip._ForInc
          R3Slip._AccruedR3 = T5Slip._Accrued
          R3Slip._InterestR3 = T5Slip._Interest
          R3Slip._RoyaltiesR3 = T5Slip._Royalties

        Else

          If skipOverR3Data Then           ' reverse direction over to R3
            R3Slip._CapGainsR3 = T5Slip._CapGainsR3
            R3Slip._ForTaxR3 = T5Slip._ForTaxR3
            R3Slip._ForIncR3 = T5Slip._ForIncR3
            R3Slip._AccruedR3 = T5Slip._AccruedR3
            R3Slip._InterestR3 = T5Slip._InterestR3
            R3Slip._RoyaltiesR3 = T5Slip._RoyaltiesR3
            R3Slip._ActualR3 = T5Slip._ActualR3
            R3Slip._ActualR3_E = T5Slip._ActualR3_E
            R3Slip._OtherR3 = T5Slip._OtherR3


          End If
        End If
        R3Slip._Currency = T5Slip._Currency
        R3Slip._Transit = T5Slip._Transit
        R3Slip._EmailAddress = T5Slip._EmailAddress                  ' 2011.08.29.15
        R3Slip._OkToEmailSlip = T5Slip._OkToEmailSlip
        R3Slip._FirstIndividual = T5Slip._FirstIndividual            ' 2011.09.01.05
        R3Slip._SecondIndividual = T5Slip._SecondIndividual
        R3Slip._Name1 = T5Slip._Name1                                ' 2011.08.29.12
        R3Slip._Name2 = T5Slip._Name2
        ' Report codes are translated: T5 O, A and C become R3 R, A and D. Any other code leaves
        ' the R3 code unchanged.
        Select Case T5Slip._ReportCode
          Case "O"
            R3Slip._ReportCodeR3 = "R"
          Case "A"
            R3Slip._ReportCodeR3 = "A"
          Case "C"
            R3Slip._ReportCodeR3 = "D"
        End Select


        ' T5 types 1, 3, 4 and 5 copy straight across. T5 type 2 becomes R3 type 2 only when the
        ' R3 holds 1, 3, 4 or 5, so any other R3 type, such as 6 or 7, is kept.
        Select Case T5Slip._RecType
          Case "1", "3", "4", "5"
            R3Slip._RecTypeR3 = T5Slip._RecType
          Case "2"
            Select Case R3Slip._RecTypeR3
              Case "1", "3", "4", "5"
                R3Slip._RecTypeR3 = "2"
              Case Else
            End Select
        End Select


        If Not NotLinkingOnValues Then
          ' A T5 of type 3 puts all actual amounts into the R3 Other box. Actual 100, actual
          ' eligible 50 and other 10 give OtherR3 160, with both R3 actuals set to 0.
          If T5Slip._RecType = "3" Then
            R3Slip._ActualR3 = 0
            R3Slip._ActualR3_E = 0                    'set them both on the R3 slip so the other will be set as well
            R3Slip._OtherR3 = T5Slip._Actual + T5Slip._Actual_E + T5Slip._Other
          Else
            R3Slip._ActualR3 = T5Slip._Actual
            R3Slip._ActualR3_E = T5Slip._Actual_E
            R3Slip._OtherR3 = T5Slip._Other
          End If
        End If
      ' 2011.09.06.05 - UI - Relate
      Case "R3_2_T5"
        T5Slip._FirstName1 = R3Slip._FirstName1
        T5Slip._LastName1 = R3Slip._LastName1
        T5Slip._Initial1 = R3Slip._Initial1
        T5Slip._FirstName2 = R3Slip._FirstName2
        T5Slip._LastName2 = R3Slip._LastName2
        T5Slip._Initial2 = R3Slip._Initial2
        T5Slip._Address1 = R3Slip._Address1
        T5Slip._Address2 = R3Slip._Address2
        T5Slip._City = R3Slip._City
        T5Slip._Country = R3Slip._Country
        T5Slip._Postal = R3Slip._Postal
        T5Slip._Prov = R3Slip._Prov
        T5Slip._SIN = R3Slip._SIN
        T5Slip._TaxYear = R3Slip._TaxYear
        If Not NotLinkingOnValues Then
          T5Slip._CapGains = R3Slip._CapGainsR3
          T5Slip._ForTax = R3Slip._ForTaxR3
          T5Slip._ForInc = R3Slip._ForIncR3
          T5Slip._Accrued = R3Slip._AccruedR3
          T5Slip._Interest = R3Slip._InterestR3
          T5Slip._Royalties = R3Slip._RoyaltiesR3
        End If
        T5Slip._Currency = R3Slip._Currency
        T5Slip._Transit = R3Slip._Transit
        T5Slip._EmailAddress = R3Slip._EmailAddress                  ' 2011.08.29.15
        T5Slip._OkToEmailSlip = R3Slip._OkToEmailSlip
        T5Slip._FirstIndividual = R3Slip._FirstIndividual            ' 2011.09.01.05
        T5Slip._SecondIndividual = R3Slip._SecondIndividual
        T5Slip._Name1 = R3Slip._Name1                                ' 2011.08.29.12
        T5Slip._Name2 = R3Slip._Name2
        ' Reverse of the report code translation: R, A and D become O, A and C, and other codes
        ' leave the T5 code unchanged.
        Select Case R3Slip._ReportCodeR3
          Case "R"
            T5Slip._ReportCode = "O"
          Case "A"
            T5Slip._ReportCode = "A"
          Case "D"
            T5Slip._ReportCode = "C"
        End Select


        ' R3 types 6 and 7 fold into T5 type 2. Any other unlisted type leaves the T5 type as it
        ' is.
        Select Case R3Slip._RecTypeR3
          Case "1", "2", "3", "4", "5"
            T5Slip._RecType = R3Slip._RecTypeR3
          Case "6", "7"                                             ' 2011.09.01.12
            T5Slip._RecType = "2"
        End Select


        ' For an R3 of type 3 the amounts are only in OtherR3. The T5 actuals are therefore left
        ' alone, and Other is taken only while both actuals are still zero.
        If Not NotLinkingOnValues Then
          If R3Slip._RecTypeR3 <> "3" Then
            T5Slip._Actual = R3Slip._ActualR3
            T5Slip._Actual_E = R3Slip._ActualR3_E
            T5Slip._Other = R3Slip._OtherR3
          Else
            If T5Slip._Actual = 0 And T5Slip._Actual_E = 0 Then         ' don't wipe out existing data if the R3 is changed 
              T5Slip._Other = R3Slip._OtherR3
            End If
          End If
        End If
    End Select


  End Sub

  ''' <summary>
  ''' Checks the recipient type and report code against their lists. With fixIfInvalid, each bad
  ''' value is replaced through FixInvalid (defaults 1 and O) and the check continues; otherwise the
  ''' first bad value returns False. It also derives SlipStatusText from SlipStatus, so
  ''' PopulatePrintFieldsOnSlip must run first for the text to match the current report code.
  ''' </summary>
  Public Function isValid(Optional ByVal fixIfInvalid As Boolean = False) As Boolean
    If Not Lists.IsValidListItem(_RecType, "T5RECIPIENTTYPE") Then
      If fixIfInvalid Then
        _RecType = CStr(FixInvalid("_RECTYPE", "T5RECIPIENTTYPE", "1"))
      Else
        Return False
      End If
    End If

    If Not Lists.IsValidListItem(_ReportCode, "SLIPSTATUS") Then
      If fixIfInvalid Then
        _ReportCode = CStr(FixInvalid("_REPORTCODE", "SLIPSTATUS", "O"))
      Else
        Return False
      End If
    End If
    Select Case _SlipStatus
      Case "C"
        _SlipStatusText = "CANCELLED"
      Case "A"
        _SlipStatusText = "AMENDED"
      Case Else
        _SlipStatusText = ""
    End Select
    Return True
  End Function

  ''' <summary>
  ''' Returns the R3 partner, matched by R3.T5SlipGuid equal to this SlipGuid. It tries, in order,
  ''' the cached link, the associated R3 form's current record (checked against _R3SlipGuid), a
  ''' search of the R3 rows, and finally a new R3 record. It returns Nothing when no partner is
  ''' found and either createIfMissing is False or this slip's GUID is NIL.
  ''' </summary>
  Public Function GetLinkedSlip(Optional ByVal createIfMissing As Boolean = True) As R3Slip

    Dim tmpclass As R3Slip = Nothing

    ' A slip without a GUID cannot be matched, so one is assigned and saved first. Any cached
    ' partner is dropped because it cannot refer to the new value.
    If _SlipGuid = "" Then
      _SlipGuid = Guid.NewGuid.ToString
      Me.UpdateRow()
      LinkedR3Slip = Nothing
      tmpclass = Nothing
    End If
    If LinkedR3Slip IsNot Nothing Then    ' see if it has already been linked
      If _SlipGuid = LinkedR3Slip._T5SlipGuid Then  ' Then see if it still is
        tmpclass = LinkedR3Slip
        Return tmpclass
      End If
    End If


    Dim rl3 As R3Slip = DirectCast(Me.GetAssociatedDeClass("R3"), R3Slip)
    ' With no R3 form open, a hidden R3 instance is loaded on the P connection for this company
    ' and positioned at its first record before the search.
    If rl3 Is Nothing Then
      rl3 = New R3Slip(True)

      rl3.USEDTMAINP()
      rl3.CompanyNumber = CompanyNumber
      rl3.RefreshMasterDataSet(False)
      rl3.RefreshCompanyObject(CompanyNumber, True) ' 2010.02.03.06
      rl3.MoveFirst(False)
    Else
      If (_R3SlipGuid = rl3._SlipGuid And rl3._SlipGuid <> "") Then  'if match then we are done
        tmpclass = rl3
        Return tmpclass
      End If


    End If


    ' FindFirst returns the row position or -1. Quotes in the GUID are doubled for the filter
    ' text.
    Dim pointer As Long = rl3.FindFirst("T5SlipGuid='" & Replace(_SlipGuid, "'", "''") & "'")

    If pointer = -1 Then   ' if did not find a match

      ' NIL marks a slip whose partner was deleted together with it in UpdateDependentData; it
      ' stops a replacement from being created.
      If createIfMissing And _SlipGuid <> "NIL" Then                                         '  to create, then add it

        DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Normal)            ' make sure it is open for encoding
        ' PotentialCancelAdd is off only while NewSlip runs, then set as NewSlip sets it: a shown R3
        ' counts as a potentially cancelled add until data is entered; a hidden one, whose own
        ' calculations never clear the flag, is not deleted when it closes.
        rl3.PotentialCancelAdd = False
        rl3.InitFields()
        rl3.InitFieldsDef()
        rl3.NewSlip()
        rl3.PotentialCancelAdd = rl3.AutoAddAtEof

        DT.DataAccessInterface.CloseAllConnections(False)
        rl3.CompanyNumber = CompanyNumber
        ' Both GUIDs are written so the link can be found from either side: the R3 stores this
        ' slip's GUID, and this slip stores the new R3 GUID.
        rl3._T5SlipGuid = _SlipGuid
        rl3._SlipGuid = Guid.NewGuid.ToString
        rl3.UpdateRow()
        _R3SlipGuid = rl3._SlipGuid
        LinkedR3Slip = rl3
        tmpclass = rl3
      End If
    Else
      ' Moving the R3 instance to the found row makes its fields hold the partner's values for the
      ' caller.
      rl3.MoveToSelectedSlipDirect(CLng(pointer))       'loop and get the current position
      LinkedR3Slip = rl3
      tmpclass = rl3
    End If
    UpdatePositionIndicator("")

    Return tmpclass

  End Function

  ''' <summary>
  ''' Maps an upper-case field name to its tab-stop flag in the user's T5TabStops string. It returns
  ''' T when the character at that field's position is Y, F otherwise, and X for names it does not
  ''' know. The person 1 fields share position 0 and the person 2 fields share position 1, so for a
  ''' setting starting with YN, _LASTNAME2 gives F.
  ''' </summary>
  Public Function GetTabStopSetting(ByVal propertyNameToUpper As String) As String
    Dim doTabStop As Boolean = False
    ' The user object is loaded on demand so the settings string can be read.
    If BTObjects.objUser Is Nothing Then
      BTObjects.RefreshUserClass()
    End If
    Dim tabStopsSettings As String = BTObjects.objUser._T5TabStops
    ' A string shorter than 52 characters counts as unset: every listed field then gets a tab
    ' stop, and unknown names still return "X".
    If tabStopsSettings.Length < 52 Then  ' bad value 
      tabStopsSettings = New String("Y"c, MaxTabStops)
    End If
      Select Case propertyNameToUpper

        Case "_FIRSTNAME1" : doTabStop = CBool(IIf(tabStopsSettings.Substring(0, 1) = "Y", True, False))
        Case "_INITIAL1" : doTabStop = CBool(IIf(tabStopsSettings.Substring(0, 1) = "Y", True, False))
        Case "_LASTNAME1" : doTabStop = CBool(IIf(tabStopsSettings.Substring(0, 1) = "Y", True, False))
        Case "_FIRSTNAME2" : doTabStop = CBool(IIf(tabStopsSettings.Substring(1, 1) = "Y", True, False))
        Case "_INITIAL2" : doTabStop = CBool(IIf(tabStopsSettings.Substring(1, 1) = "Y", True, False))
        Case "_LASTNAME2" : doTabStop = CBool(IIf(tabStopsSettings.Substring(1, 1) = "Y", True, False))
        Case "_ADDRESS1" : doTabStop = CBool(IIf(tabStopsSettings.Substring(2, 1) = "Y", True, False))
        Case "_ADDRESS2" : doTabStop = CBool(IIf(tabStopsSettings.Substring(3, 1) = "Y", True, False))
        Case "_CITY" : doTabStop = CBool(IIf(tabStopsSettings.Substring(4, 1) = "Y", True, False))
        Case "_PROV" : doTabStop = CBool(IIf(tabStopsSettings.Substring(5, 1) = "Y", True, False))
        Case "_POSTAL" : doTabStop = CBool(IIf(tabStopsSettings.Substring(6, 1) = "Y", True, False))
        Case "_COUNTRY" : doTabStop = CBool(IIf(tabStopsSettings.Substring(7, 1) = "Y", True, False))
        Case "_REPORTCODE" : doTabStop = CBool(IIf(tabStopsSettings.Substring(8, 1) = "Y", True, False))
        Case "_SIN" : doTabStop = CBool(IIf(tabStopsSettings.Substring(9, 1) = "Y", True, False))
        Case "_RECTYPE" : doTabStop = CBool(IIf(tabStopsSettings.Substring(10, 1) = "Y", True, False))
        Case "_CURRENCY" : doTabStop = CBool(IIf(tabStopsSettings.Substring(11, 1) = "Y", True, False))
        Case "_TRANSIT" : doTabStop = CBool(IIf(tabStopsSettings.Substring(12, 1) = "Y", True, False))
        Case "_ACCOUNTNO" : doTabStop = CBool(IIf(tabStopsSettings.Substring(13, 1) = "Y", True, False))
        Case "_TAXYEAR" : doTabStop = CBool(IIf(tabStopsSettings.Substring(14, 1) = "Y", True, False))

        Case "_ACTUAL" : doTabStop = CBool(IIf(tabStopsSettings.Substring(16, 1) = "Y", True, False))
        Case "_INTEREST" : doTabStop = CBool(IIf(tabStopsSettings.Substring(17, 1) = "Y", True, False))
        Case "_OTHER" : doTabStop = CBool(IIf(tabStopsSettings.Substring(18, 1) = "Y", True, False))
        Case "_FORINC" : doTabStop = CBool(IIf(tabStopsSettings.Substring(19, 1) = "Y", True, False))
        Case "_FORTAX" : doTabStop = CBool(IIf(tabStopsSettings.Substring(20, 1) = "Y", True, False))
        Case "_ROYALTIES" : doTabStop = CBool(IIf(tabStopsSettings.Substring(21, 1) = "Y", True, False))
        Case "_CAPGAINS" : doTabStop = CBool(IIf(tabStopsSettings.Substring(22, 1) = "Y", True, False))
        Case "_ACCRUED" : doTabStop = CBool(IIf(tabStopsSettings.Substring(23, 1) = "Y", True, False))
        Case "_RESOURCE" : doTabStop = CBool(IIf(tabStopsSettings.Substring(24, 1) = "Y", True, False))
        Case "_ACTUAL_E" : doTabStop = CBool(IIf(tabStopsSettings.Substring(25, 1) = "Y", True, False))

        Case "_NAME1" : doTabStop = CBool(IIf(tabStopsSettings.Substring(26, 1) = "Y", True, False))
        Case "_NAME2" : doTabStop = CBool(IIf(tabStopsSettings.Substring(27, 1) = "Y", True, False))
        Case "_TEXTATTOP" : doTabStop = CBool(IIf(tabStopsSettings.Substring(28, 1) = "Y", True, False))


        Case Else
          Debug.Print("GETTABSTOP, missed one - " & propertyNameToUpper)

          Return "X"
      End Select


    If doTabStop Then
      Return "T"
    Else
      Return "F"
    End If

  End Function

  ''' <summary>
  ''' Pick-list label for the current record, shaped by the sort order. Account and recipient ID
  ''' sorts put that value and a colon in front, for example 12345: SMITH, ANN B; the other known
  ''' sorts show the print name alone.
  ''' </summary>
  Function GetPickListItemName() As String
    Select Case SortOrder.ToUpper
      Case "T5_ID" : Return _Name1ToPrint
      Case "NAME1TOPRINT" : Return _Name1ToPrint
      Case "ACCOUNTNO" : Return (_AccountNo & ": " & _Name1ToPrint)
      Case "SIN" : Return (_SIN & ": " & _Name1ToPrint)

      Case Else
        MsgBox("Invalid getpicklistItemName1 - " & TableName & " " & SortOrder)
        Return _Name1ToPrint
    End Select

  End Function

  ''' <summary>
  ''' Gives the same labels as the parameterless version, but reads them from a pick-list query row,
  ''' whose columns come from GetPickListSql for the same sort order.
  ''' </summary>
  Function GetPickListItemName(ByVal dr As DataRow) As String
    Select Case SortOrder.ToUpper
      Case "T5_ID" : Return (dr("NAME1TOPRINT"))
      Case "NAME1TOPRINT" : Return (dr("NAME1TOPRINT"))
      Case "ACCOUNTNO" : Return (dr("AccountNo").ToString & ": " & dr("Name1ToPrint"))
      Case "SIN" : Return (dr("SIN").ToString + ": " + dr("NAME1TOPRINT"))

      Case Else
        MsgBox("Invalid getpicklistItemName2 - " & TableName)
        Return (dr("NAME1TOPRINT"))
    End Select


  End Function

  ''' <summary>
  ''' Builds the pick-list query for this company, ordered by SortOrder, which is first set to the
  ''' identity column T5_ID when empty. Each sort selects the columns its label needs. An unknown
  ''' sort shows a message and falls back to the name and ID columns, still ordered by SortOrder.
  ''' </summary>
  Function GetPickListSql() As String

    If SortOrder = "" Then                                        ' 2009.07.13.04  changed 
      SortOrder = IdentityField
    End If

    Select Case SortOrder.ToUpper
      Case "T5_ID" : Return ("Select NAME1TOPRINT,T5_ID from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder)
      Case "NAME1TOPRINT" : Return ("Select NAME1TOPRINT,T5_ID from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder)
      Case "ACCOUNTNO" : Return ("Select ACCOUNTNO,NAME1TOPRINT,T5_ID from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder)
      Case "SIN" : Return ("Select SIN,NAME1TOPRINT,T5_ID from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder)
      Case Else
        MsgBox("Invalid getPickListSql - " & TableName)

        Return ("Select NAME1TOPRINT,T5_ID from " & TableName & " where companynumber = '" & Replace(CompanyNumber, "'", "''") & "' order by  " & SortOrder)
    End Select

  End Function

  ''' <summary>
  ''' Each option's value is a sort order that GetPickListSql and GetPickListItemName recognise
  ''' after upper-casing, with captions chosen by language through EF.
  ''' </summary>
  Public Sub LoadSlipSortOptions(ByVal combo As ToolStripComboBox, ByVal currentSortOrder As String)         ' 2011.08.22.10

    combo.Items.Clear()
    combo.Items.Add(New SlipSortOrder(RatesConstants.TextDataEntrySequence, "T5_ID"))
    combo.Items.Add(New SlipSortOrder(EF("Name", "Nom"), "Name1toPrint"))
    combo.Items.Add(New SlipSortOrder(EF("Recipient ID", "Numéro d'identification"), "SIN"))
    combo.Items.Add(New SlipSortOrder(EF("Recipient account", "Numéro de compte"), "ACCOUNTNO"))


  End Sub

  ''' <summary>
  ''' Every field name gets the same internal placeholder mapping, whatever its value.
  ''' </summary>
  Public Function CalculationMappings(ByVal fieldName) As CalculationMappings

    Dim fieldNameUpper As String = fieldName.ToString.ToUpper

    Dim x As New CalculationMappings("XX", "_INTERNAL_", "")

    Return x

  End Function

  Public Sub PrintThisForm()
    RemoteClass.PrintThisForm(Me)
  End Sub

#Region "newII2"

  ''' <summary>
  ''' Setting suspended first makes the calculation and dependent-data handlers exit early while the
  ''' instance is torn down.
  ''' </summary>
  Public Sub Dispose()
    MyBase.suspended = True
    DisposeMe()
  End Sub


  ' InitFields specifies defaults AFTER InitFields
  Public Sub InitFieldsDef()
    ' Base defaults are set first. When a snapshot exists, they are then overridden by the values
    ' of the last calculated slip, so consecutive entries keep the type, year, province, country
    ' and RL-3 choice. Country and province get values here only from the snapshot.
    CompanyNumber = Common.Globals.CurrentCompanyNumber
    _RecType = "1"
    _FirstIndividual = True
    _SecondIndividual = True
    _ReportCode = "O"
    _TaxYear = CInt("2012")
    _OkToEmailSlip = True

    If SS.Enabled Then
      _NeedR3 = SS._NeedR3
      _RecType = SS._RecType
      _SecondIndividual = SS._SecondIndividual
      _FirstIndividual = SS._FirstIndividual
      _Country = SS._Country
      _Prov = SS._Prov
      _TaxYear = SS._TaxYear
      _SecondIndividual = SS._SecondIndividual
      _FirstIndividual = SS._FirstIndividual
    End If

    ' A new displayed record clears any leftover SIN or BN warning from the previous slip.
    If MyBase.ToBeDisplayed = True Then
      If GControlByElmName("SinOrBN", True, -1) IsNot Nothing Then
        GControlByElmName("SinOrBN", False, -1).text = ""
      End If
    End If

  End Sub

  Public Sub Revert()
    MyBase.RevertSlip(False)
  End Sub

  Public Sub Reverting()
  End Sub


  '''''' This is called BEFORE the new value is actually set
  Public Sub BeforeCompanyNumberChanged2()   ' 2013.01.07.01 
    ' Runs while the old company is still current, so an empty slip is removed under the company
    ' it belongs to.
    Me.DeleteIncompleteSlip()
  End Sub

  Public Sub CompanyNumberChanged2()     ' 2011.12.07.16

    ' The snapshot and linking method belong to the old company, so both are reset and the pick
    ' list is reloaded for the new one.
    SS.Enabled = False
    LinkingMethod = "X"
    RaiseEvent LoadPicklistEvent()

  End Sub
#Region "NewEventsII"

  ''' <summary>
  ''' Normalises one slip given as a parameter. It fixes invalid codes, defaults an empty type to 1,
  ''' tidies the names, upper-cases last names and sets the individual flags, then recalculates
  ''' through ScanOneSlip.
  ''' </summary>
  Public Sub InitOneSlip(ByVal x As T5Slip, ByVal source As String)        ' 2011.08.30.05 setting default

    x.fixoneslip(x)
    If x._RecType.Length = 0 Then
      x._RecType = "1"
    End If

    Select Case x._RecType                                    ' 2011.09.02.03
      Case "1"
        x.FIXNAME1(x)
      Case "2"
        x.FIXNAME1(x)
        x.FIXNAME2(x)
    End Select

    x._LastName1 = x._LastName1.ToUpper()
    x._LastName2 = x._LastName2.ToUpper()
    Select Case x._RecType                                    ' 2011.09.02.03
      Case "1"
        x._FirstIndividual = True
      Case "2"
        ' For type 2, any personal name part of the second recipient makes them an individual, and
        ' a free second name line alone makes them not one. With both blank, the flag is left
        ' unchanged.
        If x._LastName2.Length + x._FirstName2.Length + x._Initial2.Length <> 0 Then
          x._SecondIndividual = True
        Else
          If x._Name2.Length <> 0 Then                               ' some of it is not blank
            x._SecondIndividual = False
          End If

        End If
      Case "3", "4", "5"
        x._FirstIndividual = False
    End Select
    ScanOneSlip(x)

  End Sub

  ''' <summary>
  ''' Derives the taxable and credit amounts for the regular and eligible columns, then the active
  ''' flag and the print fields; a zero tax year gets the fixed default. Taxable is the actual
  ''' amount times the gross-up rate, and credit is taxable times the credit factor, each rounded.
  ''' With a gross-up of 2, actual 100.00 would give taxable 200.00.
  ''' </summary>
  Public Sub ScanOneSlip(ByVal x As T5Slip)
    If x._TaxYear = 0 Then
      x._TaxYear = CInt("2012")
    End If

    ' Type 3 recipients get no gross-up or credit in either column.
    If x._RecType = "3" Then                                      ' leave zeroes
      x._Taxable = 0
      x._Credit = 0
      x._Taxable_E = 0
      x._Credit_E = 0
    Else

      x._Taxable = Common.Globals.RoundCur(x._Actual * RatesConstants.T5GrossUpR)
      x._Credit = Common.Globals.RoundCur(x._Taxable * RatesConstants.T5TCFactorR)

      x._Taxable_E = Common.Globals.RoundCur(x._Actual_E * RatesConstants.T5GrossUpE)
      x._Credit_E = Common.Globals.RoundCur(x._Taxable_E * RatesConstants.T5TCFactorE)

    End If
    ' IsActive is set after the derived amounts, so the sum includes the new taxable and credit
    ' values.
    x._IsActive = x.IsActiveSlip()
    x.PopulatePrintFieldsOnSlip()

  End Sub

  Public Sub fixoneslip(ByVal x As T5Slip)

    x.isValid(True)

  End Sub

  ''' <summary>
  ''' Main recalculation pass for the current slip. It updates screen state, saves defaults to SS,
  ''' raises DataChangedEvent and writes the row. IgnoreLoseFocus is set while a confirmation box is
  ''' open so the focus change it causes does not re-enter here; Activated clears it.
  ''' </summary>
  Public Sub DoCalculationsOnThisDataEntryForm(ByVal controlInFocus As String)

    If IgnoreLoseFocus = True Then
      Exit Sub
    End If

    If MyBase.CheckForNoCurrentCompany() Then
      Exit Sub
    End If

    Dim w As New OurTimer
    w.StartTimer()
    w.RestartTimer()


    If CompanyNumberControl.Suspended Or MyBase.suspended Then
      myDebugLine("DoCalcsThis_SUSPENDED", "Suspend DoCalculationsOnThisDataEntryForm " & MyBase.TableName & CStr(" " & IIf(MyBase.ToBeDisplayed, "Visible", "Hidden")))
      Exit Sub
    End If
    myDebugLine("DoCalcsThis", "Enter DoCalculationsOnThisDataEntryForm " & MyBase.TableName & CStr(" " & IIf(MyBase.ToBeDisplayed, "Visible", "Hidden")))

    ' Once a slip holds any data it is no longer an abandoned add, so the flag and status note are
    ' cleared.
    If blankform() = False Then
      If AutoAddAtEof Then
        If MyBase.PotentialCancelAdd Then
          MyBase.SetStatusNote("")
          MyBase.PotentialCancelAdd = False
        End If

      End If
    End If


    PopulatePrintFieldsOnSlip()
    ' !@! means no label has been captured yet. The first pass stores the current label, so no
    ' update event is raised for an unchanged slip.
    If PreviousPickListItem = "!@!" Then
      PreviousPickListItem = GetPickListItemName()
    End If
    If PickListOn Then
      If PreviousPickListItem <> GetPickListItemName() Then
        RaiseEvent MaintainPicklistEvent("U", T5_ID, GetPickListItemName())
        PreviousPickListItem = GetPickListItemName()
      End If
    End If
    ' Codes are fixed before the company and display work, so the rest of the pass sees a valid
    ' type and report code.
    isValid(True)
    CheckCompanyObject(True)

    ' The company name is written to both pages of the form.
    If ToBeDisplayed Then
      UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 1)
    End If

    If ToBeDisplayed Then
      UControlByElmName("CompanyNameH", "text", CompanyObject._Name1, 2)
    End If


    ' Unticking the RL-3 need on a slip whose original value had it set asks for confirmation.
    ' Declining puts the flag back; accepting skips the question on the next pass.
    If ToBeDisplayed And VerifyNeedR3 Then
      If Not _NeedR3 And GetOrigValue("_NeedR3", OrigValues) Then
        Dim tmpvalue As Boolean = False
        IgnoreLoseFocus = True
        RemoteClass.ShowConfirmBox(EF(2102, "Remove RL-3 slip associated with this recipient?", "Supprimer le Relevé 3 pour ce bénéficiaire?"), "", tmpvalue)
        If tmpvalue Then
          _NeedR3 = False
          VerifyNeedR3 = False
        Else
          _NeedR3 = True
          VerifyNeedR3 = True

        End If
      Else
        VerifyNeedR3 = True
      End If
    Else
      VerifyNeedR3 = True
    End If

    If ToBeDisplayed Then

      UControlByElmName("GOTORL3", "ENABLED", _NeedR3, -1)
    End If

    If ToBeDisplayed Then
      ' The identifier is accepted when it is blank, a valid SIN, a valid BN15, of the form T
      ' followed by eight digits, or on a type 4 slip. Otherwise the warning text is shown.
      If _SIN.Length = 0 Or IsValidSIN(_SIN) Or IsValidBN15(_SIN) _
      Or _RecType = "4" Or _SIN Like ("T########") Then
        UControlByElmName("SinOrBN", "TEXT", "", -1)
      Else
        UControlByElmName("SinOrBN", "text", EF(2250, "** Invalid **", "** Non valide **"), -1)
      End If
    End If

    ' Type 2 shows two recipients. The first is forced to be an individual, and each side switches
    ' between its free name line and its personal name parts according to its individual flag.
    ' Every setting is applied for both passes, 1 and 2.
    If _RecType = "2" Then
      If ToBeDisplayed Then
        UControlByElmName("R3_C_LBL1", "TEXT", EF(2251, "Name of first recipient", "Nom de la première bénéficiaire"), -1)
      End If
      If ToBeDisplayed Then
        UControlByElmName("R3_C_LBL2", "TEXT", EF(2252, "Name of second recipient", "Nom de la deuxième bénéficiaire"), -1)
      End If
      For secondpass As Int32 = 1 To 2
        _FirstIndividual = True


        HideElementbyElmName("R3_firstrecipient", False, secondpass, "VISIBLE")
        HideElementbyElmName("R3_secondrecipient", True, secondpass, "VISIBLE")

        HideElementbyElmName("R3_NAME1", Not _FirstIndividual, secondpass, "VISIBLE")
        HideElementbyElmName("R3_NAME2", Not _SecondIndividual, secondpass, "VISIBLE")

        HideElementbyElmName("R3_C_LBL1", Not _FirstIndividual, secondpass, "VISIBLE")
        HideElementbyElmName("R3_C_LBL2", Not _SecondIndividual, secondpass, "VISIBLE")


        HideElementbyElmName("R3_LASTNAME1", _FirstIndividual, secondpass, "VISIBLE")
        HideElementbyElmName("R3_LASTNAME2", _SecondIndividual, secondpass, "VISIBLE")

        HideElementbyElmName("R3_FIRSTNAME1", _FirstIndividual, secondpass, "VISIBLE")
        HideElementbyElmName("R3_FIRSTNAME2", _SecondIndividual, secondpass, "VISIBLE")

        HideElementbyElmName("R3_INITIAL1", _FirstIndividual, secondpass, "VISIBLE")
        HideElementbyElmName("R3_INITIAL2", _SecondIndividual, secondpass, "VISIBLE")

      Next

    Else
      If ToBeDisplayed Then
        UControlByElmName("R3_C_LBL1", "TEXT", EF(2253, "First line of recipient name", "Ligne 1 du nom du bénéficiaire"), -1)
      End If
      If ToBeDisplayed Then
        UControlByElmName("R3_C_LBL2", "TEXT", EF(2254, "Second line of recipient name", "Ligne 2 du nom du bénéficiaire"), -1)
      End If
      ' Other types use only the first recipient's block. Type 1 shows personal name parts, other
      ' types show the two free name lines, and the second-person name parts keep a fixed setting.
      If _RecType = "1" Then
        _FirstIndividual = True
      Else
        _FirstIndividual = False
      End If
      For secondpass As Int32 = 1 To 2

        HideElementbyElmName("R3_NAME1", Not _FirstIndividual, secondpass, "VISIBLE")
        HideElementbyElmName("R3_NAME2", Not _FirstIndividual, secondpass, "VISIBLE")

        HideElementbyElmName("R3_firstrecipient", False, secondpass, "VISIBLE")
        HideElementbyElmName("R3_secondrecipient", False, secondpass, "VISIBLE")

        HideElementbyElmName("R3_C_LBL1", Not _FirstIndividual, secondpass, "VISIBLE")
        HideElementbyElmName("R3_C_LBL2", Not _FirstIndividual, secondpass, "VISIBLE")

        HideElementbyElmName("R3_LASTNAME1", _FirstIndividual, secondpass, "VISIBLE")
        HideElementbyElmName("R3_LASTNAME2", False, secondpass, "VISIBLE")

        HideElementbyElmName("R3_FIRSTNAME1", _FirstIndividual, secondpass, "VISIBLE")
        HideElementbyElmName("R3_FIRSTNAME2", False, secondpass, "VISIBLE")

        HideElementbyElmName("R3_INITIAL1", _FirstIndividual, secondpass, "VISIBLE")
        HideElementbyElmName("R3_INITIAL2", False, secondpass, "VISIBLE")

      Next
    End If

    ' After the screen logic, the amounts and print names are recomputed and the values that
    ' should carry to the next new slip are captured.
    ScanOneSlip(Me)
    SS.Enabled = True
    SS._NeedR3 = _NeedR3
    SS._RecType = _RecType
    SS._Country = _Country
    SS._Prov = _Prov
    SS._TaxYear = _TaxYear
    SS._FirstIndividual = _FirstIndividual
    SS._SecondIndividual = _SecondIndividual


    If ToBeDisplayed Then
      RefreshDisplay(controlInFocus)
    End If

    NeedToResetTabStops = False
    RaiseEvent DataChangedEvent(TableName, ActionType.Update)
    ' The row is written on every completed pass, not only when a field changed.
    Me.UpdateRow(Me)
    myDebugLine("DoCalcsThis", "Exit DoCalculationsOnThisDataEntryForm " & MyBase.TableName & " ( " & w.ElapsedTimeAsString() & ")")

  End Sub

  ' called during add,updates,delete
  Public Sub UpdateDependentData(ByVal declass As Object, ByVal e As ActionType)    ' 2011.05.17.01 2011.09.20 2012.01.05.01
    ' Applies changes made on the linked R3 slip to this T5; for any other class only the
    ' recalculation below runs. The stack counters on both sides stop the mutual T5 and R3 updates
    ' from looping: a call that arrives while either side is already inside returns at once.
    Dim w As New OurTimer
    w.StartTimer()
    w.RestartTimer()

    If CompanyNumberControl.Suspended Or MyBase.suspended Then
      myDebugLine("UpDepend_SUSPENDED", "Suspend UpdateDependentData " & MyBase.TableName & CStr(" " & IIf(MyBase.ToBeDisplayed, "Visible", "Hidden")))
      Exit Sub
    End If
    myDebugLine("UpDepend", "Enter UpdateDependentData " & MyBase.TableName & CStr(" " & IIf(MyBase.ToBeDisplayed, "Visible", "Hidden")))

    Select Case declass.GetType.ToString.ToUpper
      Case ("SYRIVO.R3SLIP").ToUpper

        If UpdadeDependStackCount_1 >= 1 Then                               ' keep this in there it goes into loop
          myDebugLine("UpDepend", "Dump UpdateDependentData " & MyBase.TableName & " ( " & w.ElapsedTimeAsString() & ")")
          Exit Sub
        End If

        If declass.UpdadeDependStackCount_1 >= 1 Then
          myDebugLine("UpDepend", "Dump UpdateDependentData " & MyBase.TableName & " ( " & w.ElapsedTimeAsString() & ")")
          Exit Sub
        End If
        UpdadeDependStackCount_1 += 1                              ' make sure to decrement in all exit points

        ' When the R3 is deleted, the user chooses whether the T5 goes too. If the R3 was an
        ' abandoned new slip, the T5 is deleted without asking.
        If e = ActionType.Delete Then
          Dim FLIST1 = DataEntryScreensPointer.decollection
          Dim MYFORM As Object



          For Each MYFORM In DataEntryScreensPointer.decollection
            If MYFORM.taxslipclass Is Me Then
              Try
                Dim KK1 As Boolean = False
                If Not declass.PotentialCancelAdd Then
                  RemoteClass.ShowConfirmBox(EF(2255, "Delete associated T5 as well?", "Supprimer le feuillet T5 aussi?"), "Confirmation", KK1)
                Else
                  KK1 = True
                End If

                ' Keeping the T5 unlinks it: the RL-3 need and the stored R3 GUID are cleared, and
                ' the next calculation skips the removal prompt. Leaving the Select still runs the
                ' recalculation and save below.
                If KK1 = False Then
                  _NeedR3 = False
                  _R3SlipGuid = ""
                  LinkedR3Slip = Nothing

                  VerifyNeedR3 = False
                  Exit Select
                End If

                ' Deleting silently through the form avoids a second confirmation. Both GUIDs
                ' become NIL, so GetLinkedSlip will not recreate a partner for this slip.
                MYFORM.taxslipclass.SetClosedRelatedForm(True)
                ClosedRelatedForm = True
                MYFORM.dataentryscreen.SilentDelete = True
                MYFORM.dataentryscreen.deleteslip(Nothing, Nothing)
                LinkedR3Slip = Nothing
                declass.linkedT5slip = Nothing '2012.01.05.01
                declass._slipguid = "NIL"
                _SlipGuid = "NIL"

                declass.UpdatePositionIndicator("")
                Exit For
              Catch ex As Exception

              End Try


            End If
          Next
          ' Every open form is then marked for closing, and the jump skips the recalculation
          ' because the current slip has been deleted.
          For Each MYFORM In FLIST1

            MYFORM.taxslipclass.SetClosedRelatedForm(True)
          Next
          GoTo ExitPoint
        Else
          ' For adds and updates, the partner is found from the R3's side, this instance moves to
          ' that T5 row, and the R3 data is copied in before the recalculation below.
          Dim CC As T5Slip = declass.GetLinkedSlip
          Me.MoveToSelectedSlipDirect(CC.T5_ID)
          MoveData("R3_2_T5", Me, declass)
        End If
      Case Else                                                     ' T5 no update


    End Select
    DoCalculationsOnThisDataEntryForm("")
    Me.UpdateRow(Me)
ExitPoint:
    myDebugLine("UpDepend", "Exit UpdateDependentData " & MyBase.TableName & " ( " & w.ElapsedTimeAsString() & ")")
    ' The counter is reset on every path that got past the guards, including the unlink path.
    UpdadeDependStackCount_1 = 0

  End Sub


  ''' <summary>
  ''' IgnoreLoseFocus is consumed here once, after a confirmation box closes, without refreshing
  ''' anything. Otherwise the company object, the position display and, when data is loaded, the
  ''' record are refreshed, and tab stops are marked for rebuilding.
  ''' </summary>
  Public Sub Activated(ByVal deClass As Object)

    If MyBase.IgnoreLoseFocus = True Then
      MyBase.IgnoreLoseFocus = False
      Exit Sub
    End If

    If MyBase.CheckForNoCurrentCompany() Then
      Exit Sub
    End If

    RefreshCompanyObject(CompanyNumber, False)                     ' 2010.11.30.14
    UpdatePositionIndicator("")
    ProgrammersModeStatusMessage()

    If MyBase.DataLoadedInClass Then                             ' 2010.01.02
      RefreshFromDatabase()
    End If
    Me.NeedToResetTabStops = True
  End Sub

  ''' <summary>
  ''' Leaving the form recalculates and saves the slip, then commits the P connection.
  ''' </summary>
  Public Sub Deactivated(ByVal declass As Object)         ' 2010.01.02

    If MyBase.IgnoreLoseFocus = True Then
      Exit Sub
    End If

    ClearPositionIndicator()
    DoCalculationsOnThisDataEntryForm("")
    DT.DataAccessInterface.CommitTaxSlipConnectionP(False)               ' for integrity and performance

  End Sub

  Public Sub BeforeNavigate()            ' for integrity and performance 
    DT.DataAccessInterface.CommitTaxSlipConnectionP(False)
  End Sub


  ''' <summary>
  ''' FormIsClosing is set before the incomplete slip is deleted, so AfterDelete does not announce
  ''' an empty list or request another close.
  ''' </summary>
  Public Sub Closing()         ' 2010.01.02
    MyBase.FormIsClosing = True
    DT.DataAccessInterface.CommitTaxSlipConnectionP(False)

    DeleteIncompleteSlip()
  End Sub

  Public Sub Opening()

    SS.Enabled = False                                 ' instructs it not to use defaults from new file 
    NeedToResetTabStops = True

  End Sub

  Public Sub AfterAdd()


    RaiseEvent DataChangedEvent(TableName, ActionType.Add)


  End Sub

  ''' <summary>
  ''' Runs before a visible record is added: fields are cleared first, and the defaults, including
  ''' snapshot values, are applied after.
  ''' </summary>
  Public Sub BeforeAdd()          ' 2011.02.13.05 

    InitFields()                                                      ' 2011.02.13.05
    InitFieldsDef()                                                   ' 2011.02.13.05

  End Sub

  Public Sub BeforeDelete()        ' 2012.01.03.03
    RaiseEvent DataChangedEvent(TableName, ActionType.Delete)

  End Sub

  ''' <summary>
  ''' When a visible form loses its last slip in normal use, the user is told, all forms are marked
  ''' for closing and the host is asked to close this one. Closing the form or changing company
  ''' skips this.
  ''' </summary>
  Public Sub AfterDelete()

    If ToBeDisplayed Then
      If RecordCount() = 0 And FormIsClosing = False And CompanyNumberControl.CompanyNumberChanging = False Then ' 2011.01.09.02
        RemoteClass.ShowMessageBox(RatesConstants.TextNoMoreSlips, "")

        For Each f In DataEntryScreensPointer.decollection
          Try
            f.taxslipclass.SetClosedRelatedForm(True)           ' 2008.06.23.02 added to tell the dataentry to close this form when all the form have finished

          Catch ex As Exception

          End Try
        Next

        RaiseEvent CloseRequestedEvent(Me)


      End If
    End If


  End Sub

  Public Sub PageChanging()
    DoCalculationsOnThisDataEntryForm("")
  End Sub


#End Region

#End Region


  ''' <summary>
  ''' A form is blank when the name, address and identifier text fields are all empty and no amount
  ''' makes the slip active. City, province, postal code, country and account number are not
  ''' checked.
  ''' </summary>
  Private Function blankform() As Boolean
    Dim tmp As String = _FirstName1 & _LastName1 & _Initial1 & _FirstName2 & _LastName2 & _Initial2 & _Address1 & _Address2 & _SIN & _Name1 & _Name2
    If tmp.Trim.Length = 0 And IsActiveSlip() = False Then
      Return True
    Else
      Return False
    End If

  End Function

  ''' <summary>
  ''' Copies the recipient names and address into the shared AddressSnapshot, so PasteAddress on
  ''' another slip can reuse them.
  ''' </summary>
  Public Overrides Sub CopyAddress()                                  ' 2011.02.23.16
    AddressSnapshot.Clear()
    AddressSnapshot.Name1 = _Name1
    AddressSnapshot.Name2 = _Name2
    AddressSnapshot.Firstname1 = _FirstName1
    AddressSnapshot.FirstName2 = _FirstName2
    AddressSnapshot.LastName1 = _LastName1
    AddressSnapshot.LastName2 = _LastName2
    AddressSnapshot.Initial1 = _Initial1
    AddressSnapshot.Initial2 = _Initial2
    AddressSnapshot.Address1 = _Address1
    AddressSnapshot.Address2 = _Address2
    AddressSnapshot.City = _City
    AddressSnapshot.Province = _Prov
    AddressSnapshot.Postal = _Postal
    AddressSnapshot.Country = _Country

  End Sub

  ''' <summary>
  ''' Pulls back the names and address held in AddressSnapshot; the recalculation after pasting
  ''' refreshes the print names, the pick-list label and the saved row.
  ''' </summary>
  Public Overrides Sub PasteAddress()
    _Name1 = AddressSnapshot.Name1
    _Name2 = AddressSnapshot.Name2
    _FirstName1 = AddressSnapshot.Firstname1
    _FirstName2 = AddressSnapshot.FirstName2
    _LastName1 = AddressSnapshot.LastName1
    _LastName2 = AddressSnapshot.LastName2
    _Initial1 = AddressSnapshot.Initial1
    _Initial2 = AddressSnapshot.Initial2
    _Address1 = AddressSnapshot.Address1
    _Address2 = AddressSnapshot.Address2
    _City = AddressSnapshot.City
    _Prov = AddressSnapshot.Province
    _Postal = AddressSnapshot.Postal
    _Country = AddressSnapshot.Country

    DoCalculationsOnThisDataEntryForm("") ' 2011.12.30.01 
  End Sub

#Region "Screen Buttons"
  ''' <summary>
  ''' Opens the RL-3 form on the linked slip, creating the slip when it is missing. Nothing happens
  ''' when RL-3 is not needed, the slip is blank, or no partner could be found or made.
  ''' </summary>
  Public Sub CodeBlock7(ByVal sender As Object, ByVal e As System.EventArgs)
    If _NeedR3 = False Then
      Exit Sub
    End If
    If blankform() Then
      Exit Sub
    End If
    Dim TMP As R3Slip = GetLinkedSlip(True)
    If TMP Is Nothing Then
      Exit Sub
    End If
    IgnoreNextACC = True
    RemoteClass.OpenFormRequest("R3", 1, TMP.R3_ID)    ' 2011.12.12.02
    DataEntryScreensPointer.ConfigureNavigationToolBar("R3")

  End Sub

  Public Sub CodeBlock9(ByVal sender As Object, ByVal e As System.EventArgs)
    VBForm.close()
  End Sub

  Public Sub CodeBlock10(ByVal sender As Object, ByVal e As System.EventArgs)
    RemoteClass.OpenFormRequest("T5SUM", 1, -1)    ' 2011.12.12.02

  End Sub


#End Region
End Class
