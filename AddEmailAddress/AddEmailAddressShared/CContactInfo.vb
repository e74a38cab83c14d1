' Decides whether an Outlook contact matching a given display name or email address already
' exists, searching first one folder configured in the registry and then a numbered list of
' further folders. ContactExists reads each folder's entry and store IDs with GetSetting, opens
' the folder through the MAPI namespace and hands its Items collection to FindContact, stopping at
' the first folder that reports a hit. FindContact builds an OR filter over the full name, FileAs
' and three email columns of a Redemption MAPI table, then walks the matching rows and rechecks
' each column by case-insensitive substring. Its numeric result (0 none, 1 name, 2 email, 3 error)
' is what ContactExists turns into a Boolean, with any value above zero counted as found.
Imports System.Reflection
Imports Microsoft.Office.Interop
Imports ElnetoShared.CYSUtil

Namespace AddEmailAddressShared
''' <summary>
''' Callers create an instance and call ContactExists; FindContact is private and is used only by
''' it.
''' </summary>
Public Class CContactInfo
    ''' <summary>
    ''' Guards the wrong-folder-type message box; ContactExists clears it on entry, so it only holds
    ''' within a single call.
    ''' </summary>
    Private m_warningAlreadyDisplayed As Boolean
    ''' <summary>
    ''' Localized texts looked up by number through YSUtil_GetHelpForControl; loaded on the first
    ''' ContactExists call and kept for the life of the instance.
    ''' </summary>
    Private m_langStrings As Dictionary(Of String, String) = Nothing

    '*******************************************************************************
    'CONTACT_EXISTS
    'PARAMETERS: olApp                   The outlook application
    '            displayName             The Outlook displayname
    '            emailAddress            The email address we're looking for
    '            majorVersion            The Outlook major version
    'Function to determine whether a contact with the specified display name or
    'email address exists in the configured contact folders
    '*******************************************************************************
    Public Function ContactExists(ByRef olApp As Object, ByRef displayName As String, ByRef emailAddress As String, ByRef majorVersion As String) As Boolean

        ' Any untrapped error jumps to err_ExitFunction, which reports lastLineNumber and returns
        ' ContactExists as it stood at that moment, so a failure after a hit still returns True.
        On Error GoTo err_ExitFunction

        Dim myOlNameSpace As Outlook.NameSpace
        Dim myOlContactItems As Outlook.Items
        Dim myFolder As Outlook.MAPIFolder

        Dim res As Integer
        Dim folderId As String
        Dim mailboxStoreId As String

        Dim exclusionFolderCount As Integer
        Dim i As Integer
        Dim contactFolderId As String
        Dim storeID As String
        Dim myExclusionFolder As Outlook.MAPIFolder
        Dim tmp As String

        Dim itemIndex As Integer
        Dim lastLineNumber As Short

        WriteToLog("ContactExists", "Entering ContactExists")

        ' Start from not found; both the normal exit and the error trap return this variable.
        ContactExists = False
        myFolder = Nothing
        ' lastLineNumber only marks progress; its value is shown in the error message box to
        ' locate where a failure happened.
        lastLineNumber = 2

        'Load language strings
        If m_langStrings Is Nothing Then YSUtil_LoadLanguageStrings(m_langStrings, "AddEmailAddress")

        'Reset warning
        m_warningAlreadyDisplayed = False

        ' The namespace serves every folder lookup below, both for the configured folder and for
        ' the folder list.
        myOlNameSpace = olApp.GetNamespace("MAPI")

        ' *** get the configured folder
        contactFolderId = GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "AddEmailAddressFolderEntryId", "")
        ' Both IDs come from the registry under the app title; an empty entry ID skips the
        ' configured folder entirely and goes straight to the folder list.
        storeID = GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "AddEmailAddressFolderStoreId", "")

        If contactFolderId <> "" Then
            ' *** the following line generates an error if the item returned is a Nothing
            On Error Resume Next

            ' *** now get the folder
            myFolder = myOlNameSpace.GetFolderFromID(contactFolderId, storeID)
            ' Under Resume Next a failed GetFolderFromID leaves myFolder at the Nothing set above,
            ' and the lookup is retried with the store ID omitted.
            If myFolder Is Nothing Then
                Err.Clear()
                myFolder = myOlNameSpace.GetFolderFromID(contactFolderId, Missing.Value)
            End If

            ' *** set up to trap errors again
            On Error GoTo err_ExitFunction
            ' If both lookups failed, the configured folder is skipped without a message and only
            ' the folder list is searched.
            If Not myFolder Is Nothing Then

                'Check folder type
                If myFolder.DefaultItemType <> Outlook.OlItemType.olContactItem Then

                    'Display warning
                    If Not m_warningAlreadyDisplayed Then
                        ' Texts 56 and 57 from the language table form the warning; the method
                        ' then returns True without searching, so a configured folder that does
                        ' not hold contacts makes every address count as existing.
                        MsgBox(YSUtil_GetHelpForControl(m_langStrings, 56) & vbCrLf & YSUtil_GetHelpForControl(m_langStrings, 57), , "AddEmailAddress.PickFolder")
                        m_warningAlreadyDisplayed = True
                    End If

                    'Set references to nothing
                    myFolder = Nothing
                    myOlNameSpace = Nothing

                    'Return
                    Return True

                End If

                lastLineNumber = 4
                ' *** Get the current folder contacts
                myOlContactItems = myFolder.Items
                lastLineNumber = 6

                ' *** find the contact
                WriteToLog("ContactExists", "Checking for " & displayName & " (" & emailAddress & ") in " & myFolder.Name & " with version " & majorVersion)
                lastLineNumber = 8
                ' FindContact returns 0 to 3; any positive value, including 3 for an internal
                ' error, makes ContactExists True here.
                res = FindContact(myOlContactItems, emailAddress, displayName, majorVersion)

                If res > 0 Then
                    ContactExists = True
                    If res = 1 Then
                        WriteToLog("ContactExists", "Found (by FullName) " & displayName & " " & "(" & emailAddress & ")" & " in " & myFolder.Name)
                    ElseIf res = 2 Then
                        WriteToLog("ContactExists", "Found " & displayName & " " & "(" & emailAddress & ")" & " in " & myFolder.Name)
                    Else
                        WriteToLog("ContactExists", "FindContact returned an error, skipping this contact")
                    End If
                End If
                lastLineNumber = 16
                myOlContactItems = Nothing

            End If

            ' *** close and return the myFolder object
            myFolder = Nothing
        End If

        ' The folder list is searched only when the configured folder gave no hit or was not
        ' available, and the loop stops at the first folder that does.
        If ContactExists = False Then

            ' *** figure out how many folders to exclude
            lastLineNumber = 18
            ' The count is stored as a string and converted implicitly to Integer; with the
            ' default "0" the loop does not run, and a non-numeric value raises an error that
            ' lands in the trap.
            exclusionFolderCount = GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "ExclusionFolderCount", "0")

            ' *** for each folder in list of excluded folders...
            For i = 0 To exclusionFolderCount - 1
                ' *** get the folder
                lastLineNumber = 20
                ' Folder i's IDs live under keys suffixed with i, from 0 to count-1; with a count
                ' of 2, ExclusionFolderEntryId0 and ExclusionFolderEntryId1 are read.
                folderId = GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "ExclusionFolderEntryId" & i, "")
                mailboxStoreId = GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "ExclusionFolderStoreId" & i, "")

                ' An empty entry for index i skips only that slot; later indexes are still read.
                If folderId <> "" Then
                    lastLineNumber = 22
                    ' *** the following line generates an error if the item returned is a Nothing
                    On Error Resume Next

                    ' *** now get the folder
                    myExclusionFolder = myOlNameSpace.GetFolderFromID(folderId, mailboxStoreId)
                    ' Same fallback as for the configured folder; myExclusionFolder is reset to
                    ' Nothing at the end of every iteration, so a failed lookup cannot reuse the
                    ' previous folder.
                    If myExclusionFolder Is Nothing Then
                        Err.Clear()
                        myExclusionFolder = myOlNameSpace.GetFolderFromID(folderId, Missing.Value)
                    End If

                    ' *** set up to trap errors again
                    On Error GoTo err_ExitFunction

                    If Not myExclusionFolder Is Nothing Then
                        lastLineNumber = 24

                        ' *** Get the current folder contacts
                        myOlContactItems = myExclusionFolder.Items
                        lastLineNumber = 26

                        ' *** find the contact
                        WriteToLog("ContactExists", "Checking for " & displayName & " " & "(" & emailAddress & ")" & " in " & myExclusionFolder.Name & " out of " & myOlContactItems.Count & " contacts")
                        lastLineNumber = 28
                        ' Unlike the configured folder, no item-type check is made here; the Items
                        ' collection is searched whatever the folder holds.
                        res = FindContact(myOlContactItems, emailAddress, displayName, majorVersion)

                        If res > 0 Then
                            ContactExists = True
                            If res = 1 Then
                                WriteToLog("ContactExists", "Found (by FullName) " & displayName & " " & "(" & emailAddress & ")" & " in " & myExclusionFolder.Name)
                            ElseIf res = 2 Then
                                WriteToLog("ContactExists", "Found " & displayName & " " & "(" & emailAddress & ")" & " in " & myExclusionFolder.Name)
                            Else
                                WriteToLog("ContactExists", "FindContact returned an error, skipping this contact")
                            End If

                            'clean-up
                            Exit For
                        End If

                        ' Reached only when this folder gave no hit, since a hit leaves the loop
                        ' via Exit For above.
                        lastLineNumber = 36
                        myOlContactItems = Nothing
                    End If

                    'Set references to nothing
                    myExclusionFolder = Nothing
                End If

            Next

        End If

        ' *** all done so set to nothing
        myOlNameSpace = Nothing
        lastLineNumber = 38

        If ContactExists = False Then WriteToLog("ContactExists", "Did not find " & displayName & " " & "(" & emailAddress & ")" & " in any of the folders")

        WriteToLog("ContactExists", "Leaving ContactExists")
        ' The normal path returns before the error label, so the trap code runs only after a jump.
        Return ContactExists

err_ExitFunction:

        ' *** error trap
        tmp = "An error occurred.  LastLineNumber: " & lastLineNumber & " Reason: " & Err.Description
        YSUtil_MsgBox(tmp, , "AddEmailAddress.ContactExists")
        If Not myOlContactItems Is Nothing AndAlso itemIndex > 0 Then
            tmp = itemIndex & ": TypeName: " & TypeName(myOlContactItems(itemIndex))
            YSUtil_MsgBox(tmp, , "AddEmailAddress.ContactExists")
        End If

        myOlContactItems = Nothing
        myOlNameSpace = Nothing
        ' Returns whatever ContactExists held when the error occurred: True if a hit was already
        ' recorded, otherwise False.
        Return ContactExists

    End Function

    '*******************************************************************************
    'FIND_CONTACT
    'PARAMETERS: olContactItems          The items collection in the Contacts folder.  This will be returned the same way it was input.
    '            emailAddress            The email address we're looking for
    '            displayName             The Outlook displayname
    '            majorVersion            The Outlook major version
    'RETURNS:    0                        Not found
    '            1                        Found by FullName
    '            2                        Found by email address
    '            3                        Error
    '
    'Function to find contact item based on display name and email address
    '*******************************************************************************
    Private Function FindContact(ByRef olContactItems As Object, ByRef emailAddress As String, ByRef displayName As String, ByRef majorVersion As String) As Integer

        Dim ssMAPITable As Redemption.MAPITable
        Dim tableFilter As Redemption.TableFilter
        Dim restrictionOr As Redemption.RestrictionOr
        Dim displayNameRestrictionContent As Redemption.RestrictionContent
        Dim fileAsRestrictionContent As Redemption.RestrictionContent
        Dim emailAddress1RestrictionContent As Redemption.RestrictionContent
        Dim emailAddress2RestrictionContent As Redemption.RestrictionContent
        Dim emailAddress3RestrictionContent As Redemption.RestrictionContent
        ' Five slots, indices 0 to 4, one per column requested from the table; the same indices
        ' are used to read each row.
        Dim mapiProperties(4) As Integer

        On Error GoTo err_ExitFunction

        Dim fullNameMapiPropertyValue As Integer
        Dim email1MapiPropertyValue As Integer
        Dim email2MapiPropertyValue As Integer
        Dim email3MapiPropertyValue As Integer
        Dim fileAsMapiPropertyValue As Integer
        Dim rowBuffer As Object

        Dim mySSSafeContactItem As Object
        Dim item As Object

        Dim res As Integer = 0
        Dim hasMoreRecords As Boolean
        Dim pos As Integer
        Dim tmp As String
        Dim lastLineNumber As Integer = 2

        ' An empty collection returns 0 at once; the check also ensures that item(1), needed below
        ' to resolve named properties, exists.
        If olContactItems.Count > 0 Then

            ' *** set up the filter for the folder
            lastLineNumber = 4
            ' The MAPI table wraps the folder's Items so that rows can be filtered and read column
            ' by column without opening each contact.
            ssMAPITable = CreateObject("SSOutlook.SSMAPITable")
            ssMAPITable.Item = olContactItems

            lastLineNumber = 8
            ' Fixed property tag for the full-name column; the other four tags are resolved at run
            ' time.
            fullNameMapiPropertyValue = &H3001001E
            item = olContactItems.item(1)
            ' The email and FileAs properties are named properties whose numeric IDs are
            ' store-specific, so they are resolved through the SSSafeContactItem wrapper around
            ' the first contact; Or &H1E fills the low word with the string property type so each
            ' tag asks for a text value.
            mySSSafeContactItem = CreateObject("SSOutlook.SSSafeContactItem")
            mySSSafeContactItem.item = item
            email1MapiPropertyValue = mySSSafeContactItem.GetIDsFromNames("{00062004-0000-0000-C000-000000000046}", &H8083) Or &H1E
            email2MapiPropertyValue = mySSSafeContactItem.GetIDsFromNames("{00062004-0000-0000-C000-000000000046}", &H8093) Or &H1E
            email3MapiPropertyValue = mySSSafeContactItem.GetIDsFromNames("{00062004-0000-0000-C000-000000000046}", &H80A3) Or &H1E
            fileAsMapiPropertyValue = mySSSafeContactItem.GetIDsFromNames("{00062004-0000-0000-C000-000000000046}", &H8005) Or &H1E

            lastLineNumber = 10
            tableFilter = ssMAPITable.Filter

            ' Clear drops any restriction left on the filter before the OR restriction is built.
            tableFilter.Clear()
            lastLineNumber = 12
            ' A row passes the filter if any one of the five content restrictions added below
            ' matches.
            restrictionOr = tableFilter.SetKind(Redemption.RestrictionKind.RES_OR)
            lastLineNumber = 14
            displayNameRestrictionContent = restrictionOr.Add(Redemption.RestrictionKind.RES_CONTENT)
            ' Name columns use the looser fuzzy level while the email columns only ignore case;
            ' the InStr checks in the loop decide what finally counts as a match.
            displayNameRestrictionContent.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_LOOSE
            displayNameRestrictionContent.ulPropTag = fullNameMapiPropertyValue
            displayNameRestrictionContent.lpProp = displayName
            lastLineNumber = 16
            emailAddress1RestrictionContent = restrictionOr.Add(Redemption.RestrictionKind.RES_CONTENT)
            emailAddress1RestrictionContent.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE
            emailAddress1RestrictionContent.ulPropTag = email1MapiPropertyValue
            emailAddress1RestrictionContent.lpProp = emailAddress
            lastLineNumber = 18
            emailAddress2RestrictionContent = restrictionOr.Add(Redemption.RestrictionKind.RES_CONTENT)
            emailAddress2RestrictionContent.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE
            emailAddress2RestrictionContent.ulPropTag = email2MapiPropertyValue
            emailAddress2RestrictionContent.lpProp = emailAddress
            lastLineNumber = 20
            emailAddress3RestrictionContent = restrictionOr.Add(Redemption.RestrictionKind.RES_CONTENT)
            emailAddress3RestrictionContent.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE
            emailAddress3RestrictionContent.ulPropTag = email3MapiPropertyValue
            emailAddress3RestrictionContent.lpProp = emailAddress
            lastLineNumber = 22
            fileAsRestrictionContent = restrictionOr.Add(Redemption.RestrictionKind.RES_CONTENT)
            fileAsRestrictionContent.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_LOOSE
            fileAsRestrictionContent.ulPropTag = fileAsMapiPropertyValue
            fileAsRestrictionContent.lpProp = displayName

            lastLineNumber = 24
            mapiProperties(0) = fullNameMapiPropertyValue
            mapiProperties(1) = email1MapiPropertyValue
            mapiProperties(2) = email2MapiPropertyValue
            mapiProperties(3) = email3MapiPropertyValue
            mapiProperties(4) = fileAsMapiPropertyValue

            lastLineNumber = 26
            ' Setting Columns fixes the order of every row from GetRow: 0 full name, 1 to 3 email
            ' addresses, 4 FileAs.
            ssMAPITable.Columns = mapiProperties.Clone

            lastLineNumber = 28
            ' FindFirst(True) moves to the first row meeting the filter and returns False when
            ' none does, in which case the loop is skipped and res stays 0.
            hasMoreRecords = tableFilter.FindFirst(True)

            ' The checks on a row do not stop early, so the last matching column decides res: full
            ' name gives 1, any email gives 2, FileAs gives 1 again. A row whose Email1 contains
            ' emailAddress and whose FileAs contains displayName ends with res = 1.
            Do While hasMoreRecords

                lastLineNumber = 30
                rowBuffer = ssMAPITable.GetRow

                lastLineNumber = 32
                ' A property missing on the row comes back as an error value whose TypeName is
                ' "Error"; such columns are skipped instead of being passed to InStr.
                If TypeName(rowBuffer(0)) <> "Error" Then
                    ' Substring test with text comparison: displayName "Ann Lee" is found in a
                    ' full name "ann lee (work)" at position 1, so a name contained in the column
                    ' counts as a match.
                    pos = InStr(1, rowBuffer(0), displayName, CompareMethod.Text)
                    If pos > 0 Then
                        WriteToLog("FindContact", "Fullname matched: " & displayName & " and " & rowBuffer(0))
                        res = 1
                        hasMoreRecords = False
                    End If
                End If

                If TypeName(rowBuffer(1)) <> "Error" Then
                    pos = InStr(1, rowBuffer(1), emailAddress, CompareMethod.Text)
                    If pos > 0 Then
                        WriteToLog("FindContact", "Email1Address matched: " & emailAddress & " and " & rowBuffer(1))
                        res = 2
                        hasMoreRecords = False
                    End If
                End If

                If TypeName(rowBuffer(2)) <> "Error" Then
                    pos = InStr(1, rowBuffer(2), emailAddress, CompareMethod.Text)
                    If pos > 0 Then
                        WriteToLog("FindContact", "Email2Address matched: " & emailAddress & " and " & rowBuffer(2))
                        res = 2
                        hasMoreRecords = False
                    End If
                End If

                If TypeName(rowBuffer(3)) <> "Error" Then
                    pos = InStr(1, rowBuffer(3), emailAddress, CompareMethod.Text)
                    If pos > 0 Then
                        WriteToLog("FindContact", "Email3Address matched: " & emailAddress & " and " & rowBuffer(3))
                        res = 2
                        hasMoreRecords = False
                    End If
                End If

                If TypeName(rowBuffer(4)) <> "Error" Then
                    pos = InStr(1, rowBuffer(4), displayName, CompareMethod.Text)
                    If pos > 0 Then
                        WriteToLog("FindContact", "FileAs matched: " & displayName & " and " & rowBuffer(4))
                        res = 1
                        hasMoreRecords = False
                    End If
                End If

                ' After any match hasMoreRecords is already False and the loop ends on this row; a
                ' row that passed the filter but no InStr check moves the filter on to the next
                ' matching row.
                If hasMoreRecords Then
                    lastLineNumber = 40
                    hasMoreRecords = tableFilter.FindNext(True)
                End If

            Loop

            ' *** clean up
            lastLineNumber = 42
            displayNameRestrictionContent = Nothing
            emailAddress1RestrictionContent = Nothing
            emailAddress2RestrictionContent = Nothing
            emailAddress3RestrictionContent = Nothing
            fileAsRestrictionContent = Nothing
            restrictionOr = Nothing
            tableFilter = Nothing
            mySSSafeContactItem = Nothing
            ssMAPITable = Nothing

        End If

        ' 0 when the folder is empty, no row met the filter, or no matching row passed the InStr
        ' checks.
        Return res

err_ExitFunction:

        ' *** error trap
        tmp = "Error occurred.  LastLineNumber: " & lastLineNumber & "; Reason: " & Err.Description
        YSUtil_MsgBox(tmp, , "AddEmailAddress.FindContact")
        ' 3 reports the error to ContactExists, after the message box has already been shown here.
        Return 3

    End Function

End Class
End Namespace
