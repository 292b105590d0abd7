' Builds one form object from a form name and registers it with a driver object. The upper-cased
' name picks a concrete schedule, slip or summary class, and a new instance of that class is
' created. SetupAssociatedForms then fills the instance's AssociatedForms collection using the
' name as passed. After that, the instance goes to the driver's Add and finally to
' AddEventHandlersForHiddenClasses. Every branch keeps this order, so a form is fully set up
' before the driver sees it. Because the driver is typed As Object, both driver calls are bound at
' run time rather than checked when compiling.
Partial Public Class Crud

  ''' <summary>
  ''' Matching ignores case because only the upper-cased name is compared, so "t3s1" and "T3S1" pick
  ''' the same class. A Nothing formName throws a NullReferenceException at ToUpper before any form
  ''' is created. Calling this twice with the same name creates and registers a second, separate
  ''' instance.
  ''' </summary>
  Public Sub SetupAssociatedForms2(ByVal deDriver As Object, ByVal formName As String)
    ' be explicit to force derived class behavior

    Select Case formName.ToUpper
      Case "T3S1"
        ' Every schedule and summary class in this method is constructed with the same (True,
        ' False) arguments.
        Dim form As New T3S1Schedule(True, False)
        ' The original formName is passed on, not its upper-cased copy, so SetupAssociatedForms
        ' sees whatever casing the caller used.
        SetupAssociatedForms(form.AssociatedForms, formName)
        ' Because deDriver is an Object, Add is resolved at run time. A driver without a matching
        ' Add raises a MissingMemberException here, after the associated forms have already been
        ' set up.
        deDriver.Add(form)
        ' Event wiring comes after Add in every branch; keep this order when adding a new case.
        deDriver.AddEventHandlersForHiddenClasses(form)
      Case "T3S1A"
        Dim form As New T3S1ASCHEDULE(True, False)
        SetupAssociatedForms(form.AssociatedForms, formName)
        deDriver.Add(form)
        deDriver.AddEventHandlersForHiddenClasses(form)
      Case "T3S2"
        ' Visual Basic identifiers are case-insensitive, so the capitalised variable name makes
        ' this branch behave exactly like the others.
        Dim Form As New T3S2SCHEDULE(True, False)
        SetupAssociatedForms(Form.AssociatedForms, formName)
        deDriver.Add(Form)
        deDriver.AddEventHandlersForHiddenClasses(Form)
      Case "T3S3"
        Dim form As New T3S3SCHEDULE(True, False)
        SetupAssociatedForms(form.AssociatedForms, formName)
        deDriver.Add(form)
        deDriver.AddEventHandlersForHiddenClasses(form)
      Case "T3S4"
        Dim form As New T3S4SCHEDULE(True, False)
        SetupAssociatedForms(form.AssociatedForms, formName)
        deDriver.Add(form)
        deDriver.AddEventHandlersForHiddenClasses(form)
      Case "T3S5"
        Dim form As New T3S5SCHEDULE(True, False)
        SetupAssociatedForms(form.AssociatedForms, formName)
        deDriver.Add(form)
        deDriver.AddEventHandlersForHiddenClasses(form)
      Case "T3S6"
        Dim form As New T3S6SCHEDULE(True, False)
        SetupAssociatedForms(form.AssociatedForms, formName)
        deDriver.Add(form)
        deDriver.AddEventHandlersForHiddenClasses(form)
      Case "T3S7"
        Dim form As New T3S7SCHEDULE(True, False)
        SetupAssociatedForms(form.AssociatedForms, formName)
        deDriver.Add(form)
        deDriver.AddEventHandlersForHiddenClasses(form)
      Case "T3S8"
        Dim form As New T3S8SCHEDULE(True, False)
        SetupAssociatedForms(form.AssociatedForms, formName)
        deDriver.Add(form)
        deDriver.AddEventHandlersForHiddenClasses(form)
      Case "T3S9"
        Dim form As New T3S9SCHEDULE(True, False)
        SetupAssociatedForms(form.AssociatedForms, formName)
        deDriver.Add(form)
        deDriver.AddEventHandlersForHiddenClasses(form)
      Case "T3S10"
        Dim form As New T3S10SCHEDULE(True, False)
        SetupAssociatedForms(form.AssociatedForms, formName)
        deDriver.Add(form)
        deDriver.AddEventHandlersForHiddenClasses(form)
      Case "T3S11"
        Dim form As New T3S11SCHEDULE(True, False)
        SetupAssociatedForms(form.AssociatedForms, formName)
        deDriver.Add(form)
        deDriver.AddEventHandlersForHiddenClasses(form)
      Case "T3S12"
        Dim form As New T3S12Schedule(True, False)
        SetupAssociatedForms(form.AssociatedForms, formName)
        deDriver.Add(form)
        deDriver.AddEventHandlersForHiddenClasses(form)
      Case "T3S12A"
        Dim form As New T3S12ASCHEDULE(True, False)
        SetupAssociatedForms(form.AssociatedForms, formName)
        deDriver.Add(form)
        deDriver.AddEventHandlersForHiddenClasses(form)
      Case "T3BC"
        Dim form As New T3BCSCHEDULE(True, False)
        SetupAssociatedForms(form.AssociatedForms, formName)
        deDriver.Add(form)
        deDriver.AddEventHandlersForHiddenClasses(form)
      Case "T3AB"
        Dim form As New T3ABSCHEDULE(True, False)
        SetupAssociatedForms(form.AssociatedForms, formName)
        deDriver.Add(form)
        deDriver.AddEventHandlersForHiddenClasses(form)
      Case "T3SK"
        Dim form As New T3SKSCHEDULE(True, False)
        SetupAssociatedForms(form.AssociatedForms, formName)
        deDriver.Add(form)
        deDriver.AddEventHandlersForHiddenClasses(form)
      Case "T3MB"
        Dim form As New T3MBSCHEDULE(True, False)
        SetupAssociatedForms(form.AssociatedForms, formName)
        deDriver.Add(form)
        deDriver.AddEventHandlersForHiddenClasses(form)
      Case "T3ON"
        Dim form As New T3ONSchedule(True, False)
        SetupAssociatedForms(form.AssociatedForms, formName)
        deDriver.Add(form)
        deDriver.AddEventHandlersForHiddenClasses(form)
      Case "T3NB"
        Dim form As New T3NBSCHEDULE(True, False)
        SetupAssociatedForms(form.AssociatedForms, formName)
        deDriver.Add(form)
        deDriver.AddEventHandlersForHiddenClasses(form)
      Case "T3NS"
        Dim form As New T3NSSCHEDULE(True, False)
        SetupAssociatedForms(form.AssociatedForms, formName)
        deDriver.Add(form)
        deDriver.AddEventHandlersForHiddenClasses(form)
      Case "T3NL"
        Dim form As New T3NLSCHEDULE(True, False)
        SetupAssociatedForms(form.AssociatedForms, formName)
        deDriver.Add(form)
        deDriver.AddEventHandlersForHiddenClasses(form)
      Case "T3PE"
        Dim form As New T3PESCHEDULE(True, False)
        SetupAssociatedForms(form.AssociatedForms, formName)
        deDriver.Add(form)
        deDriver.AddEventHandlersForHiddenClasses(form)
      Case "T3NT"
        Dim form As New T3NTSCHEDULE(True, False)
        SetupAssociatedForms(form.AssociatedForms, formName)
        deDriver.Add(form)
        deDriver.AddEventHandlersForHiddenClasses(form)
      Case "T3YT"
        Dim form As New T3YTSCHEDULE(True, False)
        SetupAssociatedForms(form.AssociatedForms, formName)
        deDriver.Add(form)
        deDriver.AddEventHandlersForHiddenClasses(form)
      Case "T3NU"
        Dim form As New T3NUSCHEDULE(True, False)
        SetupAssociatedForms(form.AssociatedForms, formName)
        deDriver.Add(form)
        deDriver.AddEventHandlersForHiddenClasses(form)
      Case "T3RET"
        Dim form As New T3RETSchedule(True, False)
        SetupAssociatedForms(form.AssociatedForms, formName)
        deDriver.Add(form)
        deDriver.AddEventHandlersForHiddenClasses(form)
      ' Case values are compared as whole strings, so "T3" matches only the exact name and never a
      ' longer one such as "T3S1". The order of the cases therefore does not affect which one is
      ' chosen.
      Case "T3"
        ' Unlike the other classes here, T3Slip is built with a single True argument.
        Dim form As New T3Slip(True)
        SetupAssociatedForms(form.AssociatedForms, formName)
        deDriver.Add(form)
        deDriver.AddEventHandlersForHiddenClasses(form)
      Case "T3SUM"
        ' The summary class goes through the same set-up, add and wiring steps as the individual
        ' schedules.
        Dim form As New T3Summary(True, False)
        SetupAssociatedForms(form.AssociatedForms, formName)
        deDriver.Add(form)
        deDriver.AddEventHandlersForHiddenClasses(form)
      ' The three OURSPARESCH names follow the same create, set up, add and wire sequence as the
      ' T3 entries.
      Case "OURSPARESCH002"
        Dim form As New OURSPARESCH002SCHEDULE(True, False)
        SetupAssociatedForms(form.AssociatedForms, formName)
        deDriver.Add(form)
        deDriver.AddEventHandlersForHiddenClasses(form)
      Case "OURSPARESCH003"
        Dim form As New OURSPARESCH003SCHEDULE(True, False)
        SetupAssociatedForms(form.AssociatedForms, formName)
        deDriver.Add(form)
        deDriver.AddEventHandlersForHiddenClasses(form)
      ' No Case Else follows, so a name matching none of these values returns without creating a
      ' form, touching the driver or reporting anything.
      Case "OURSPARESCH004"
        Dim form As New OURSPARESCH004SCHEDULE(True, False)
        SetupAssociatedForms(form.AssociatedForms, formName)
        deDriver.Add(form)
        deDriver.AddEventHandlersForHiddenClasses(form)
    End Select
  End Sub

End Class
