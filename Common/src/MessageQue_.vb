' Lets shared, non-UI code ask the host application for UI work without referring to any form.
' Callers invoke a shared method on RemoteClass, which raises the matching shared event with the
' same arguments, and whichever code has subscribed does the actual work. With no subscriber,
' RaiseEvent does nothing and the call simply returns. ByRef arguments (confirm results, folder
' path, OK flag) go through the event unchanged, so a value a handler assigns comes back to the
' caller. Nine numbered special functions share a single event and are told apart only by a code
' string.
Imports System.Windows.Forms

''' <summary>
''' Holds one shared RemoteClass instance declared WithEvents, so handlers elsewhere can attach to
''' its events through this field.
''' </summary>
Public Class MessageHandler
    Public Shared WithEvents ObjRemote As New RemoteClass
End Class

#Region "Remote Event Classes"

Public Delegate Sub RemoteOpenFormRequestEventHandler(ByVal formName As String, ByVal pageNumber As Integer, ByVal id As Double)
Public Delegate Sub RemotePrintThisFormEventHandler(ByVal formToPrint As Object)
''' <summary>
''' The ByRef returnValue lets a handler hand the user's answer back through RaiseEvent to the
''' caller's variable; with several handlers, the caller sees the value the last one left.
''' </summary>
Public Delegate Sub RemoteShowConfirmBoxEventHandler(ByVal message As Object, ByVal caption As String, ByRef returnValue As Boolean, ByVal defaultButton As MessageBoxDefaultButton)
Public Delegate Sub RemoteShowConfirmBoxOnFormEventHandler(ByVal message As Object, ByVal xtest As Object, ByRef returnValue As Boolean, ByVal declass As Object)
Public Delegate Sub RemoteShowErrorMessageEventHandler(ByVal ex As Exception, ByVal specialMessage As String)
Public Delegate Sub RemoteShowMessageBoxEventHandler(ByVal message As Object, ByVal caption As String)
Public Delegate Sub RemoteShowPleaseWaitFormEventHandler(ByVal message1 As String, ByVal message2 As String, ByVal closeForm As Boolean)
Public Delegate Sub RemoteShowPositionMessageEventHandler(ByVal message As String)
Public Delegate Sub RemoteShowStatusMessageEventHandler(ByVal message As String)
''' <summary>
''' ReturnPath and resultOK are ByRef so the handler can return the chosen folder and whether the
''' dialog was accepted.
''' </summary>
Public Delegate Sub RemoteShowFolderDialog(ByRef ReturnPath As String, ByVal Title As String, ByVal Startpath As String, ByVal rootFolder As System.Environment.SpecialFolder, ByRef resultOK As Boolean)
''' <summary>
''' specialFunctionNumber is a code string from "1" to "9" set by the RemoteClass wrappers, and the
''' meaning of the three Object parameters depends on that code.
''' </summary>
Public Delegate Sub RemoteSpecialFunctionEventHandler(ByVal specialFunctionNumber As String, ByVal param1 As Object, ByVal param2 As Object, ByVal param3 As Object)
Public Delegate Sub RemotePrintCompanySummaryEventHandler()

''' <summary>
''' Every member is Shared, so all callers and subscribers share one set of events, whether reached
''' through the class or through an instance.
''' </summary>
Public NotInheritable Class RemoteClass
    Public Shared Event OpenFormRequestEventHandler As RemoteOpenFormRequestEventHandler
    Public Shared Event PrintThisFormEventHandler As RemotePrintThisFormEventHandler
    Public Shared Event ShowConfirmBoxEventHandler As RemoteShowConfirmBoxEventHandler
    Public Shared Event ShowConfirmBoxOnFormEventHandler As RemoteShowConfirmBoxOnFormEventHandler
    Public Shared Event ShowErrorMessageEventHandler As RemoteShowErrorMessageEventHandler
    Public Shared Event ShowMessageBoxEventHandler As RemoteShowMessageBoxEventHandler
    Public Shared Event ShowPleaseWaitFormEventHandler As RemoteShowPleaseWaitFormEventHandler
    Public Shared Event ShowPositionMessageEventHandler As RemoteShowPositionMessageEventHandler
    Public Shared Event ShowStatusMessageEventHandler As RemoteShowStatusMessageEventHandler
    Public Shared Event ShowFolderDialogEventHandler As RemoteShowFolderDialog
    Public Shared Event SpecialFunctionEventHandler As RemoteSpecialFunctionEventHandler
    Public Shared Event PrintCompanySummaryEvent As RemotePrintCompanySummaryEventHandler
    Public Shared DisplayStatusObject As Object = Nothing

    Public Shared Sub PrintCompanySummary()
        RaiseEvent PrintCompanySummaryEvent()
    End Sub
    ''' <summary>
    ''' Raw form of the special-function event; the named wrappers below each fix the code string
    ''' and fill unused parameters with Nothing.
    ''' </summary>
    Public Shared Sub SpecialFunction(ByVal specialFunctionNumber As String, ByVal param1 As Object, ByVal param2 As Object, ByVal param3 As Object)
        RaiseEvent SpecialFunctionEventHandler(specialFunctionNumber, param1, param2, param3)
    End Sub
    Public Shared Sub SpecialFunction_RefreshDisplayOnAllOpenDataEntryScreens()
        RaiseEvent SpecialFunctionEventHandler("1", Nothing, Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' CreationMode defaults to an empty string and travels as param3, so handlers of code "2"
    ''' receive a string there rather than Nothing.
    ''' </summary>
    Public Shared Sub SpecialFunction_PostImportProcedure(ByVal DataTable As Object, ByVal CompanyNumber As Object, Optional ByVal CreationMode As String = "")
        RaiseEvent SpecialFunctionEventHandler("2", DataTable, CompanyNumber, CreationMode)
    End Sub
    ''' <summary>
    ''' For example, SpecialFunction_TIP(form, 4) raises the event with ("3", form, 4, Nothing).
    ''' </summary>
    Public Shared Sub SpecialFunction_TIP(ByVal FormObject As Object, ByVal TipNumber As Object)
        RaiseEvent SpecialFunctionEventHandler("3", FormObject, TipNumber, Nothing)
    End Sub
    Public Shared Sub SpecialFunction_RefreshMasterDatasetOnRequestedFormIfOpen(ByVal FormName As Object)
        RaiseEvent SpecialFunctionEventHandler("4", FormName, Nothing, Nothing)
    End Sub
    Public Shared Sub SpecialFunction_QuickQuit(ByVal FormObject As Object, ByVal ex As Object)
        RaiseEvent SpecialFunctionEventHandler("5", FormObject, ex, Nothing)
    End Sub
    Public Shared Sub SpecialFunction_ConfirmWithOption(ByVal specificArraylist As Object)
        RaiseEvent SpecialFunctionEventHandler("6", specificArraylist, Nothing, Nothing)
    End Sub
    Public Shared Sub SpecialFunction_SetCurrentCompany(ByVal openCompanyNumber As Object)
        RaiseEvent SpecialFunctionEventHandler("7", openCompanyNumber, Nothing, Nothing)
    End Sub
    Public Shared Sub SpecialFunction_OpenMetaDataREditor()
        RaiseEvent SpecialFunctionEventHandler("8", Nothing, Nothing, Nothing)
    End Sub
    Public Shared Sub SpecialFunction_OpenAHiddenClass(ByVal Tablename As String, ByVal DECLASS As Object)
        RaiseEvent SpecialFunctionEventHandler("9", Tablename, DECLASS, Nothing)
    End Sub
    ''' <summary>
    ''' Both ByRef arguments pass straight to the event, so the caller should read ReturnPath and
    ''' resultOK only after this returns.
    ''' </summary>
    Public Shared Sub ShowFolderDialog(ByRef ReturnPath As String, ByVal Title As String, ByVal Startpath As String, ByVal rootFolder As System.Environment.SpecialFolder, ByRef resultOK As Boolean)
        RaiseEvent ShowFolderDialogEventHandler(ReturnPath, Title, Startpath, rootFolder, resultOK)
    End Sub
    ''' <summary>
    ''' With the defaults, OpenFormRequest("X") raises ("X", 1, -1), so handlers receive page 1 and
    ''' id -1 when the caller gives neither.
    ''' </summary>
    Public Shared Sub OpenFormRequest(ByVal formName As String, Optional ByVal pageNumber As Integer = 1, Optional ByVal id As Double = -1)
        RaiseEvent OpenFormRequestEventHandler(formName, pageNumber, id)
    End Sub
    Public Shared Sub PrintThisForm(ByVal formToPrint As Object)
        RaiseEvent PrintThisFormEventHandler(formToPrint)
    End Sub
    Public Shared Sub ShowConfirmBoxOnForm(ByVal message As Object, ByVal xtest As Object, ByRef returnValue As Boolean, ByVal declass As Object)
        RaiseEvent ShowConfirmBoxOnFormEventHandler(message, xtest, returnValue, declass)
    End Sub
    ''' <summary>
    ''' Raises the same event as ShowConfirmBoxNo but with Button1 as the default button;
    ''' returnValue stays as passed in if no handler assigns it.
    ''' </summary>
    Public Shared Sub ShowConfirmBox(ByVal message As Object, ByVal caption As String, ByRef returnValue As Boolean)
        RaiseEvent ShowConfirmBoxEventHandler(message, caption, returnValue, MessageBoxDefaultButton.Button1)
    End Sub
    ''' <summary>
    ''' Only the default button differs from ShowConfirmBox: Button2 is preselected.
    ''' </summary>
    Public Shared Sub ShowConfirmBoxNo(ByVal message As Object, ByVal caption As String, ByRef returnValue As Boolean)
        RaiseEvent ShowConfirmBoxEventHandler(message, caption, returnValue, MessageBoxDefaultButton.Button2)
    End Sub
    ''' <summary>
    ''' An omitted specialMessage reaches handlers as an empty string, not Nothing.
    ''' </summary>
    Public Shared Sub ShowErrorMessage(ByVal ex As Exception, Optional ByVal specialMessage As String = "")
        RaiseEvent ShowErrorMessageEventHandler(ex, specialMessage)
    End Sub
    Public Shared Sub ShowMessageBox(ByVal message As Object, Optional ByVal caption As String = "")
        RaiseEvent ShowMessageBoxEventHandler(message, caption)
    End Sub
    Public Shared Sub ShowPleaseWaitForm(ByVal message1 As String, ByVal message2 As String, Optional ByVal closeForm As Boolean = False)
        RaiseEvent ShowPleaseWaitFormEventHandler(message1, message2, closeForm)
    End Sub
    Public Shared Sub ShowPositionMessage(ByVal message As String)
        RaiseEvent ShowPositionMessageEventHandler(message)
    End Sub
    Public Shared Sub ShowStatusMessage(ByVal message As String)
        RaiseEvent ShowStatusMessageEventHandler(message)
    End Sub
End Class

#End Region
