' Collects names and addresses from an Outlook item and creates contact items from them in a given
' folder, applying category and display preferences read from the registry. GetTo and GetFrom
' append to two collections in step, so entry i of the name list pairs with entry i of the address
' list, and a caller can hand each pair to AddContact. AddContact adds one to the module-wide
' m_addedCount for each contact it saves or displays, so a caller can reset the counter before a
' batch and read it afterwards. The constants are value names under the m_section key, and
' WriteToLog files every message under that same section.
Imports System.Collections.ObjectModel
Imports Microsoft.Office.Interop
Imports ElnetoShared
Imports Redemption

Namespace AddEmailAddressShared
Public Module AddEmailAddressRoutines

    ''' <summary>
    ''' Used both as the registry section for GetSetting in AddContact and as the log section in
    ''' WriteToLog.
    ''' </summary>
    Public Const m_section As String = "AddEmailAddress"
    Public Const m_friendlyName As String = "Add Email Address"

    Public Const m_prefEnableOnReply As String = "EnableOnReply"
    Public Const m_prefEnableOnSend As String = "EnableOnSend"
    Public Const m_prefIndividual As String = "Individual"
    Public Const m_prefDisplayBeforeSaving As String = "DisplayBeforeSaving"
    Public Const m_prefAddEmailAddressFolderEntryId As String = "AddEmailAddressFolderEntryId"
    Public Const m_prefAddEmailAddressFolderStoreId As String = "AddEmailAddressFolderStoreId"
    Public Const m_prefAddEmailAddressFolderName As String = "AddEmailAddressFolderName"
    Public Const m_prefAddEmailAddressFolderFullPath As String = "AddEmailAddressFolderFullPath"
    Public Const m_prefCopyCategories As String = "CopyCategories"
    Public Const m_prefDefaultCategory As String = "DefaultCategory"

    Public Const m_prefEnableInspectorButton As String = "EnableInspectorButton"
    Public Const m_prefEnableExplorerButton As String = "EnableExplorerButton"
    Public Const m_prefEnableHotkey As String = "EnableHotkey"
    Public Const m_prefHotkeyKeystroke As String = "HotkeyKeystroke"
    Public Const m_prefOldHotkeyKeystroke As String = "OldKeystroke"

    Public Const m_prefExclusionFolderCount As String = "ExclusionFolderCount"
    Public Const m_prefExclusionFolderName As String = "ExclusionFolderName"
    Public Const m_prefExclusionFolderEntryId As String = "ExclusionFolderEntryId"
    Public Const m_prefExclusionFolderStoreId As String = "ExclusionFolderStoreId"
    Public Const m_prefExclusionFolderFullFolderPath As String = "ExclusionFullFolderPath"

    ''' <summary>
    ''' Only AddContact changes this, adding one per contact on its success path; nothing in this
    ''' module resets it.
    ''' </summary>
    Public m_addedCount As Integer

    ''' <summary>
    ''' Walks the item's whole Recipients collection, whatever each recipient's type. Returns True
    ''' once all recipients are processed, or False after showing an error box.
    ''' </summary>
    Public Function GetTo(ByRef olItem As Object, _
                          ByRef recipientNameList As Collection(Of Object), _
                          ByRef recipientAddressList As Collection(Of Object), _
                          ByRef calledFromItemSend As Boolean) As Boolean

        On Error GoTo PROC_ERR

        Dim bAns As Boolean
        Dim lngLastAction As Integer
        Dim oExtendedMapi As CExtendedMAPIProperties
        Dim allRecipients As Object
        Dim oNamedRecipient As Object
        Dim selectedItem As Object
        Dim lngNameCount As Integer
        Dim strNamedRecipientName As String
        Dim strNamedRecipientAddress As String = ""

        bAns = False
        ' lngLastAction is a checkpoint number reported in the error box, so it shows which step
        ' failed.
        lngLastAction = 2

        oExtendedMapi = New CExtendedMAPIProperties

        selectedItem = oExtendedMapi.SafeCreateObject(olItem)

        lngLastAction = 4
        ' The wrapper must be given the item before its Recipients are read at the steps below.
        selectedItem.Item = olItem

        lngLastAction = 6
        ' If this is from Item Send,
        ' and this is a newly created item, it's recipient collection may not be resolved yet.
        ' Do this to resolve the recipients
        If calledFromItemSend Then
            ' Errors from Save are ignored so a failed save does not abort the lookup. Restoring
            ' PROC_ERR afterwards sends later failures back to the error box.
            If selectedItem.Recipients.Count = 0 Then
                ' the object may not be saved yet, so save it
                On Error Resume Next
                selectedItem.Save()
                Err.Clear()
                On Error GoTo PROC_ERR
            End If
        End If


        lngLastAction = 8
        allRecipients = selectedItem.Recipients

        ' A resolve failure is only logged. The loop still runs, and an unresolved recipient can
        ' yield an empty address.
        If Not allRecipients.ResolveAll Then
            WriteToLog("SendEmail", "Failed to resolve all To recipients")
        End If

        lngLastAction = 10
        If allRecipients.Count > 0 Then

            lngLastAction = 12
            For lngNameCount = 1 To allRecipients.Count
                lngLastAction = 14
                oNamedRecipient = allRecipients.Item(lngNameCount)

                lngLastAction = 16
                strNamedRecipientName = oNamedRecipient.Name
                strNamedRecipientAddress = ""

                lngLastAction = 18

                ' Exchange ("EX") entries carry a non-SMTP address, so their SMTPAddress is used
                ' instead. Other types use Address. When Type is Nothing the address stays "".
                With oNamedRecipient.AddressEntry
                    If (Not (.Type Is Nothing)) Then
                        If .Type = "EX" Then
                            strNamedRecipientAddress = oNamedRecipient.AddressEntry.SMTPAddress
                        Else
                            strNamedRecipientAddress = oNamedRecipient.Address
                        End If
                    End If
                End With

                lngLastAction = 20
                ' A recipient is skipped only when both values are empty. For example, name "Ann"
                ' with address "" is still added, so the address list can hold empty strings;
                ' AddContact later skips those.
                If (strNamedRecipientName <> "" Or strNamedRecipientAddress <> "") Then

                    recipientNameList.Add(strNamedRecipientName)
                    recipientAddressList.Add(strNamedRecipientAddress)
                End If

                WriteToLog("GetTo", "Considering " & strNamedRecipientName & " (" & strNamedRecipientAddress & ")")

                oNamedRecipient = Nothing
            Next
        End If

        lngLastAction = 22
        oExtendedMapi = Nothing
        allRecipients = Nothing
        selectedItem = Nothing

        bAns = True

        Return bAns
' Entries added before the failure stay in the lists, and the function returns False.
PROC_ERR:
        YSUtil_MsgBox("An error occurred.  LastLineNumber: " & lngLastAction & " Reason: " & Err.Description, MsgBoxStyle.OkOnly, "AddEmailAddress.GetTo")
        oNamedRecipient = Nothing
        allRecipients = Nothing
        selectedItem = Nothing

        Return bAns
    End Function

    ''' <summary>
    ''' Returns True only when a contact is created. A blank address or any error gives False and
    ''' leaves m_addedCount unchanged.
    ''' </summary>
    Public Function AddContact(ByRef folder As Outlook.MAPIFolder, _
                               ByRef displayName As String, _
                               ByRef emailAddress As String, _
                               ByRef emailCategories As String) As Boolean

        dim bAns As boolean
        Dim oContact As Outlook.ContactItem
        dim liAns as integer
        dim strAns as string
        dim lngLastAction as integer
        dim intAns as integer
        dim bDisplayBeforeSaving as boolean

        On Error GoTo PROC_ERR

        bAns = false

        lngLastAction = 2

        ' Trim makes a whitespace-only address count as blank, so no contact is created.
        If ( Trim(emailAddress) = "" ) Then
            WriteToLog(   "AddContact", "Skipped " & displayName & " (no email address specified)")
            Return bAns
        End If

        lngLastAction = 12
        oContact = folder.Items.Add(Outlook.OlItemType.olContactItem)

        lngLastAction = 14
        oContact.Email1Address = Trim(emailAddress)

        lngLastAction = 16
        oContact.Email1AddressType = "SMTP"

        lngLastAction = 18

        lngLastAction = 20
        ' FileAs and FullName are set only for a non-blank name; otherwise the contact has just
        ' the address.
        If ( Trim(displayName) <> "" ) Then
            oContact.FileAs = Trim(displayName)
            oContact.FullName = Trim(displayName) ' to avoid "Unable to resolve all names" prompt when saving
        End If

        ' The default "1" leaves category copying on unless the value is set to 0. A non-numeric
        ' value makes CInt fail and jumps to PROC_ERR.
        liAns = CInt(GetSetting(YSUtil_GetAppTitle(), m_section, m_prefCopyCategories, "1"))
        If ( liAns <> 0 ) Then
            If ( emailCategories <> "" ) Then
                oContact.Categories = emailCategories
            End If
        End If

        ' Because it is assigned after the copied categories, a default category replaces them.
        ' For example, item categories "Work" with default "Clients" give the contact "Clients".
        strAns = GetSetting(YSUtil_GetAppTitle(), m_section, m_prefDefaultCategory, "")
        If ( strAns <> "" ) Then
            oContact.Categories = strAns
        End If

        lngLastAction = 21
        ' When set, the contact is opened modally and this code does not call Save, so the user
        ' decides whether to keep it. The counter is still incremented.
        intAns = CInt(GetSetting(YSUtil_GetAppTitle(), m_section, m_prefDisplayBeforeSaving, "0"))
        If ( intAns <> 0 ) Then
            bDisplayBeforeSaving = True
            oContact.Display(bDisplayBeforeSaving)
        Else
            lngLastAction = 22
            oContact.Save()
        End If

        lngLastAction = 24
        oContact = Nothing

        lngLastAction = 26
        m_addedCount += 1

        WriteToLog( "AddContact", "Added " & displayName & " (" & emailAddress & ")")

        Return true

        ' Reached before m_addedCount is incremented, so a failed contact is never counted.
        PROC_ERR:
        YSUtil_MsgBox("An error occurred.  LastLineNumber: " & lngLastAction & " Reason: " & Err.Description, MsgBoxStyle.OkOnly, "AddEmailAddress.AddContact")

        oContact = Nothing

        Return bAns

    End Function


    ''' <summary>
    ''' Reads the sender of an Outlook item through a Redemption session rather than the Outlook
    ''' object model. It appends at most one name/address pair and returns True, or False after an
    ''' error box.
    ''' </summary>
    Public Function GetFrom(ByRef olItem As Object, _
                            ByRef recipientNameList As Collection(Of Object), _
                            ByRef recipientAddressList As Collection(Of Object)) As Boolean

        Dim bAns As Boolean
        Dim Rmail As Redemption.RDOMail
        Dim oSession As Redemption.RDOSession
        Dim strSenderName As String, strSenderAddress As String
        Dim lngLastAction As Integer

        On Error GoTo PROC_ERR

        bAns = False

        lngLastAction = 7

        ' The session is created by ProgID, and the Outlook item is converted into an RDOMail so
        ' its sender can be read.
        oSession = CreateObject("SSOutlook.SSRDOSession")
        Rmail = oSession.GetRDOObjectFromOutlookObject(olItem)

        strSenderName = Rmail.SenderName

        lngLastAction = 8

        ' The sender's address entry supplies an SMTP address. When there is no entry, the raw
        ' SenderEmailAddress is used instead.
        If Not Rmail.Sender Is Nothing Then
            With Rmail.Sender
                strSenderAddress = .SMTPAddress
            End With
        Else
            strSenderAddress = Rmail.SenderEmailAddress
        End If

        lngLastAction = 10

        ' The same rule as in GetTo applies: the pair is kept unless both name and address are
        ' empty.
        If (strSenderName <> "" Or strSenderAddress <> "") Then
            lngLastAction = 18
            recipientNameList.Add(strSenderName)

            lngLastAction = 20
            recipientAddressList.Add(strSenderAddress)

        End If

        WriteToLog("GetFrom", "Considering " & strSenderName & " (" & strSenderAddress & ")")

        Rmail = Nothing
        oSession = Nothing

        Return True

' Frees the Redemption objects and returns False.
PROC_ERR:
        YSUtil_MsgBox("An error occurred.  LastLineNumber: " & lngLastAction & " Reason: " & Err.Description, MsgBoxStyle.OkOnly, "AddEmailAddress.GetFrom")
        Rmail = Nothing
        oSession = Nothing

        Return bAns
    End Function

    ''' <summary>
    ''' Creates a new CLog for each message and writes it under m_section, tagged with the calling
    ''' routine's name.
    ''' </summary>
    Public Sub WriteToLog(ByRef moduleName As String, ByRef message As String)
        Dim oLog As New CLog

        oLog.SaveMessage(m_section, moduleName, message, False)

        oLog = Nothing
    End Sub

End Module
End Namespace
