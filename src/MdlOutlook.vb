''' <summary>
''' Values mirror Outlook's OlDefaultFolders enumeration, so changing a number selects a different
''' folder.
''' </summary>
Module MdlOutlook
    ''' <summary>
    ''' Module members can be read unqualified anywhere in the project, so callers can pass these
    ''' integers straight to calls that expect a default-folder number, such as 9 for the calendar.
    ''' </summary>
    Public olFolderCalendar As Integer = 9
    Public olFolderConflicts As Integer = 19
    Public olFolderContacts As Integer = 10
    Public olFolderDeletedItems As Integer = 3
    Public olFolderDrafts As Integer = 16
    Public olFolderInbox As Integer = 6
    Public olFolderJournal As Integer = 11
    Public olFolderJunk As Integer = 23
    Public olFolderLocalFailures As Integer = 21
    Public olFolderManagedEmail As Integer = 29
    Public olFolderNotes As Integer = 12
    Public olFolderOutbox As Integer = 4
    Public olFolderRssFeeds As Integer = 25
    Public olFolderSentMail As Integer = 5
    Public olFolderServerFailures As Integer = 22
    Public olFolderSuggestedContacts As Integer = 30
    Public olFolderSyncIssues As Integer = 20
    Public olFolderTasks As Integer = 13
    Public olFolderToDo As Integer = 28

    ''' <summary>
    ''' Sits apart from the personal folders above but belongs to the same enumeration.
    ''' </summary>
    Public olPublicFoldersAllPublicFolders As Integer = 18


    ''' <summary>
    ''' OlImportance values: 0 low, 1 normal, 2 high.
    ''' </summary>
    Public olImportanceHigh As Integer = 2
    ''' <summary>
    ''' Values rise with priority, so a check like importance &gt; olImportanceNormal picks out only
    ''' high (2).
    ''' </summary>
    Public olImportanceNormal As Integer = 1
    Public olImportanceLow As Integer = 0


    ''' <summary>
    ''' OlItemType values.
    ''' </summary>
    Public olMailItem As Integer = 0
    Public olAppointmentItem As Integer = 1
    Public olContactItem As Integer = 2
    ''' <summary>
    ''' Numbers repeat across groups: 3 is both olTaskItem and olFolderDeletedItems, so each value
    ''' only means something to a call expecting its enumeration.
    ''' </summary>
    Public olTaskItem As Integer = 3

End Module
