Imports System.Net.Sockets
Imports System.Xml
Imports System.IO
Imports System.Text
Imports System.Net
Imports System.Net.NetworkInformation

''' <summary>
''' Acts as a client for a TCP archive server: it keeps a local cache of document (table) layouts
''' and access levels, and it downloads and parses the server log. Every exchange follows the same
''' order: DbCSStartRequest (through ServerConnect) sends the connection UID and an 8-byte ID/length
''' header, the caller writes any body, DbCSReceiveMessage reads the reply header, and
''' DbCSCloseSocket ends the exchange. DbCSConnect must run first to record the server address and
''' version, and DbCSLogon or DbCSSIDLogon then sets the UID that later requests carry. Fixed-layout
''' binary records are converted to and from the cache structures: 2208-byte tables, 540-byte
''' columns, 88-byte column extensions, 2644-byte access levels and 1024-byte log slots. The shared
''' msgID and msgLen fields hold the most recent reply header, and several payloads are
''' XOR-scrambled with a keystream from COMMS_PRBS.
''' </summary>
Public Class DbArchive

#Region "Member Variables"
    ''' <summary>
    ''' Session ID returned by a logon reply; 0 means not logged on, which is what IsLoggedOn tests.
    ''' DbCSStartRequest writes it as the first four bytes of every request, and DbCSLogoff also
    ''' puts it in the header length field.
    ''' </summary>
    Private connectionUID As UInt32 = 0
    Private curCon As TcpClient
    ''' <summary>
    ''' Server version taken from the DbCS_CONNECT reply's message ID; 0 means no connect handshake
    ''' has succeeded. Later methods compare it with thresholds (257, 264, 272, 274, 289) to choose
    ''' message forms and which fields to send.
    ''' </summary>
    Private serverVer As Integer = 0
    ''' <summary>
    ''' Second value of the DbCS_CONNECT reply, taken from its length field; DbCSConnect resets it
    ''' to 0 before each handshake.
    ''' </summary>
    Private serverKey As Integer
    ''' <summary>
    ''' Host name and port that ServerConnect uses for every request; only DbCSConnect sets them.
    ''' </summary>
    Private serverName As String
    Private serverPort As Integer
    ''' <summary>
    ''' Most recent reply header. Many methods pass these fields ByRef to DbCSReceiveMessage, so
    ''' each call overwrites the values left by the previous one.
    ''' </summary>
    Private msgID As Integer
    Private msgLen As Integer
    ''' <summary>
    ''' Cached document layouts filled by GetDocumentCache. Only the first tableCount entries are
    ''' valid, because ClearDocCache leaves one default element while setting the count to 0.
    ''' </summary>
    Public tables() As rowFormatStruct
    Public tableCount As Integer

#End Region

#Region "Data Structures"


#Region "Constants"

    ''' <summary>
    ''' Reply message ID that the methods below turn into their permission-denied return codes (-2,
    ''' 13 or -20, depending on the method).
    ''' </summary>
    Private Const DbCS_A_PERMISSION_DENIED As Integer = 6000
    ''' <summary>
    ''' Reply message ID that marks a request as accepted; DbCSStartRequestL and most result checks
    ''' compare against it.
    ''' </summary>
    Private Const DbCS_ACKNOWLEDGE As Integer = 2

#End Region

    ''' <summary>
    ''' Access levels loaded by OpenAccessLevels. alCount entries are in use, and alMaxCount is the
    ''' number of 2644-byte slots the server sent, which caps how many entries AddAccessLevel and
    ''' CopyAccessLevel can hold.
    ''' </summary>
    Public accessLevels() As accessLevelStruct
    Public alCount As Integer
    Private alMaxCount As Integer
#End Region

    ''' <summary>
    ''' Empties the document cache. The array keeps one default element, so loops must be bounded by
    ''' tableCount, not by the array length.
    ''' </summary>
    Public Sub ClearDocCache()
        ReDim tables(0)
        tableCount = 0
    End Sub

    ''' <summary>
    ''' Searches the cached tables in order, comparing names without regard to case under the
    ''' current culture. Returns Nothing when no cached table matches, which the XML import uses to
    ''' decide whether to create a table.
    ''' </summary>
    Public Function FindTable(tableName As String) As rowFormatStruct
        Dim i As Integer
        For i = 0 To tableCount - 1
            If tables(i).name.Equals(tableName, StringComparison.CurrentCultureIgnoreCase) Then Return tables(i)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Accepts identifiers whose first character is an ASCII letter and whose remaining characters
    ''' are ASCII letters, digits or underscores; an empty string fails. Characters are compared by
    ''' code, so "_" (which lies between "Z" and "a") is refused as a first character: "Invoices_2"
    ''' passes, while "_x" and "2abc" fail.
    ''' </summary>
    Public Shared Function IsValidID(s As String) As Boolean
        Dim c As Char
        If s = "" Then Return False
        c = s(0)
        ' These three range tests together leave only A-Z and a-z: codes below "A", codes in the
        ' gap between "Z" and "a", and codes above "z" are rejected.
        If c < "A" Then Return False
        If c > "Z" And c < "a" Then Return False
        If c > "z" Then Return False
        For i = 1 To s.Length - 1
            c = s(i)
            If c = "_" Then Continue For
            If c >= "0" And c <= "9" Then Continue For
            If c >= "A" And c <= "Z" Then Continue For
            If c >= "a" And c <= "z" Then Continue For
            Return False
        Next
        Return True
    End Function
    ''' <summary>
    ''' True once a logon has stored a nonzero connection UID.
    ''' </summary>
    Public Function IsLoggedOn() As Boolean
        Return connectionUID <> 0
    End Function

    ''' <summary>
    ''' True once DbCSConnect has read a nonzero server version from the handshake. It says nothing
    ''' about an open socket, since each request opens its own connection.
    ''' </summary>
    Public Function IsConnected() As Boolean
        Return serverVer <> 0
    End Function

    ''' <summary>
    ''' Turns a Unix time in seconds into a UTC Date. The seconds are scaled to 100-nanosecond ticks
    ''' and shifted by the tick count between the Windows file-time epoch and the Unix epoch, so a
    ''' ttDate of 0 yields the Unix epoch itself.
    ''' </summary>
    Public Shared Function ConvDate(ttDate As UInt32) As Date
        Dim unixSeconds As Int64 = ttDate
        ' Int64 arithmetic is needed here, because the largest UInt32 value times 10,000,000
        ' exceeds the Integer range.
        Dim fileTime As Int64 = 10000000 * unixSeconds
        fileTime = fileTime + 116444736000000000

        Return Date.FromFileTimeUtc(fileTime)
    End Function

    ''' <summary>
    ''' Reads a NUL-terminated string starting at startVal and decodes it with the system default
    ''' code page. The scan needs a zero byte at or after startVal inside buf. The terminator is
    ''' excluded from the result, so a zero byte at startVal gives an empty string.
    ''' </summary>
    Public Function ByteToString(ByRef buf() As Byte, startVal As Integer) As String
        Dim i As Integer
        i = startVal
        While (buf(i) <> 0)
            i = i + 1
        End While
        i = i - startVal
        Return System.Text.Encoding.Default.GetString(buf, startVal, i)
    End Function

    ''' <summary>
    ''' Uses the same scan as ByteToString but decodes as UTF-8. It serves display names, comments
    ''' and link fields, which are read from UTF-8 positions.
    ''' </summary>
    Public Function ByteToUTF8String(ByRef buf() As Byte, startVal As Integer) As String
        Dim i As Integer
        i = startVal
        While (buf(i) <> 0)
            i = i + 1
        End While
        i = i - startVal
        Return System.Text.Encoding.UTF8.GetString(buf, startVal, i)
    End Function

    ''' <summary>
    ''' Returns a default-code-page string with trailing spaces, line feeds and carriage returns
    ''' removed; log message text is read this way.
    ''' </summary>
    Public Function CleanedByteToString(ByRef buf() As Byte, startVal As Integer) As String
        Return ByteToString(buf, startVal).TrimEnd(Chr(32), Chr(10), Chr(13))
    End Function
#Region "Comms"
    ''' <summary>
    ''' Maps a protocol message ID to its symbolic name for log display. The ranges are tested in
    ''' order: 3000-3999, then 6500-6999, then 8000 and above. Everything else falls to the last
    ''' Select, including the 4000s, the 5000s, 7000-7999 and the connect and logon IDs. An ID that
    ''' has no entry within its range comes back as "UNKNOWN(n)"; for example, 6550 gives
    ''' "UNKNOWN(6550)".
    ''' </summary>
    Public Shared Function TranslateMessageID(id As Integer) As String
        If id >= 3000 And id < 4000 Then
            Select Case id
                Case 3000
                    Return "DbCS_A_TAGS_NUM_DOCUMENT_TYPES"
                Case 3001
                    Return "DbCS_A_TAGS_GET_DOCUMENT_N"
                Case 3002
                    Return "DbCS_A_TAGS_CREATE_SEARCH"
                Case 3003
                    Return "DbCS_A_TAGS_END_SEARCH"
                Case 3004
                    Return "DbCS_A_TAGS_NUM_SEARCH_ROWS"
                Case 3005
                    Return "DbCS_A_TAGS_GET_SEARCH_ROWS"
                Case 3006
                    Return "DbCS_A_TAGS_ADD_DOCUMENT"
                Case 3007
                    Return "DbCS_A_TAGS_FIND_TABLE_NO"
                Case 3008
                    Return "DbCS_A_TAGS_UPDATE_ACCESS_LEVELS"
                Case 3009
                    Return "DbCS_A_TAGS_UNLOCK_ACCESS_LEVELS"
                Case 3010
                    Return "DbCS_A_TAGS_OPEN_ACCESS_LEVELS"
                Case 3011
                    Return "DbCS_A_TAGS_GET_DOCUMENT_POSITION"
                Case 3012
                    Return "DbCS_A_TAGS_UPDATE_USER_TABLE"
                Case 3013
                    Return "DbCS_A_TAGS_UNLOCK_USER_TABLE"
                Case 3014
                    Return "DbCS_A_TAGS_OPEN_USER_TABLE"
                Case 3015
                    Return "DbCS_A_TAGS_GET_DOC_PERMS"
                Case 3016
                    Return "DbCS_A_TAGS_KICK_USERS"
                Case 3017
                    Return "DbCS_A_TAGS_LOCK_DOCUMENT"
                Case 3018
                    Return "DbCS_A_TAGS_UNLOCK_DOCUMENT"
                Case 3019
                    Return "DbCS_A_TAGS_IS_DOCUMENT_LOCKED"
                Case 3020
                    Return "DbCS_A_TAGS_CREATE_DOCUMENT"
                Case 3021
                    Return "DbCS_A_TAGS_EMPTY_DOCUMENT"
                Case 3022
                    Return "DbCS_A_TAGS_IS_DOCUMENT_EMPTY"
                Case 3023
                    Return "DbCS_A_TAGS_DELETE_DOCUMENT"
                Case 3024
                    Return "DbCS_A_TAGS_SET_DOC_DISPLAY_NAME"
                Case 3025
                    Return "DbCS_A_TAGS_SET_FIELD_DISPLAY_NAME"
                Case 3026
                    Return "DbCS_A_TAGS_UPDATE_DOCUMENT"
                Case 3027
                    Return "DbCS_A_TAGS_LOCK_ARCHIVE"
                Case 3028
                    Return "DbCS_A_TAGS_UNLOCK_ARCHIVE"
                Case 3029
                    Return "DbCS_A_TAGS_INITIALISE_ARCHIVE"
                Case 3030
                    Return "DbCS_A_TAGS_SET_DOCUMENT_FLAGS"
                Case 3031
                    Return "DbCS_A_TAGS_SET_FIELD_FLAGS"
                Case 3032
                    Return "DbCS_A_TAGS_CREATE_LINK"
                Case 3033
                    Return "DbCS_A_TAGS_DELETE_LINK"
                Case 3034
                    Return "DbCS_A_TAGS_GET_NUM_LINKS"
                Case 3035
                    Return "DbCS_A_TAGS_GET_LINK"
                Case 3036
                    Return "DbCS_A_TAGS_LOOKUP"
                Case 3037
                    Return "DbCS_A_TAGS_DELETE_ROW"
                Case 3038
                    Return "DbCS_A_TAGS_MODIFY_ROW"
                Case 3039
                    Return "DbCS_A_TAGS_DELETE_SEARCH_ROW"
                Case 3040
                    Return "DbCS_A_TAGS_IMPORT_DOCUMENT_CSV"
                Case 3041
                    Return "DbCS_A_TAGS_EXPORT_DOCUMENT_CSV"
                Case 3042
                    Return "DbCS_A_TAGS_ADD_ANNOTATION"
                Case 3043
                    Return "DbCS_A_TAGS_FIND_ANNOTATIONS"
                Case 3044
                    Return "DbCS_A_TAGS_PUT_TO_IE"
                Case 3045
                    Return "DbCS_A_TAGS_GET_FROM_IE"
                Case 3046
                    Return "DbCS_A_TAGS_LIST_IE"
                Case 3047
                    Return "DbCS_A_TAGS_DELETE_IE"
                Case 3048
                    Return "DbCS_A_TAGS_GET_LOG"
                Case 3049
                    Return "DbCS_A_TAGS_GET_DOC_PROPERTIES"
                Case 3050
                    Return "DbCS_A_TAGS_GET_DOC_EXTENSIONS"
                Case 3051
                    Return "DbCS_A_TAGS_UPDATE_DOCUMENT_EX"
                Case 3052
                    Return "DbCS_A_TAGS_VALIDATE"
                Case 3053
                    Return "DbCS_A_TAGS_GET_DOC_EXTENSION_N"
                Case 3054
                    Return "DbCS_A_TAGS_SET_FIELD_COMMENT"
                Case 3055
                    Return "DbCS_A_TAGS_CREATE_HIVE"
                Case 3056
                    Return "DbCS_A_TAGS_FREE_HIVE"
                Case 3057
                    Return "DbCS_A_TAGS_ADD_SEARCH_TO_HIVE"
                Case 3058
                    Return "DbCS_A_TAGS_GET_HIVE_DETAILS"
                Case 3059
                    Return "DbCS_A_TAGS_PERFORM_HIVE"
                Case 3060
                    Return "DbCS_A_TAGS_PERFORM_HIVE_TO"
                Case 3061
                    Return "DbCS_A_TAGS_FAST_ADD_DOCUMENT"
                Case 3062
                    Return "DbCS_A_TAGS_UNIVERSAL_ADD_DOCUMENT"
                Case 3063
                    Return "DbCS_A_TAGS_CREATE_FTS_SEARCH"
                Case 3064
                    Return "DbCS_A_TAGS_CREATE_UPDATE_SEARCH"
                Case 3065
                    Return "DbCS_A_TAGS_CREATE_SEARCH2"
                Case 3066
                    Return "DbCS_A_TAGS_CREATE_COMPACT_SEARCH"
                Case 3067
                    Return "DbCS_A_TAGS_CREATE_COMPACT_SEARCH2"
                Case 3068
                    Return "DbCS_A_TAGS_UPDATE_FTS"
                Case 3069
                    Return "DbCS_A_TAGS_CREATE_COMPOUND_SEARCH"
                Case 3070
                    Return "DbCS_A_TAGS_FIX_UNINDEXED_FTS"
                Case 3071
                    Return "DbCS_A_TAGS_BUILD_MISSING_FTS"
                Case 3072
                    Return "DbCS_A_TAGS_GET_FTS_FILE"
                Case 3073
                    Return "DbCS_A_TAGS_BUILD_FTS_WC_FILE"
                Case 3074
                    Return "DbCS_A_TAGS_DEFRAG_FTS_CHAIN"
                Case 3075
                    Return "DbCS_A_TAGS_ADD_FTS_WORD"
                Case 3076
                    Return "DbCS_A_TAGS_DELETE_FTS_WORD"
                Case 3077
                    Return "DbCS_A_TAGS_UPDATE_PASSWORD"
                Case 3078
                    Return "DbCS_A_TAGS_FE_LOG_MESSAGE"
                Case 3079
                    Return "DbCS_A_TAGS_FE_GET_ENTRIES"
                Case 3080
                    Return "DbCS_A_TAGS_FE_GET_MESSAGES"
                Case 3081
                    Return "DbCS_A_TAGS_FE_PROCESS_ENTRY"
                Case 3082
                    Return "DbCS_A_TAGS_FE_GET_FEUID_TAGS"
                Case 3083
                    Return "DbCS_A_TAGS_FE_LOCK_ENTRY"
                Case 3084
                    Return "DbCS_A_TAGS_FE_UNLOCK_ENTRY"
                Case 3085
                    Return "DbCS_A_TAGS_FE_DELETE_ENTRY"
                Case 3086
                    Return "DbCS_A_TAGS_FE_DELETE_MESSAGES"
                Case 3087
                    Return "DbCS_A_TAGS_FE_TABLE_STATS"
                Case 3088
                    Return "DbCS_A_TAGS_FE_COMPACT_TABLE"
                Case 3089
                    Return "DbCS_A_TAGS_HAS_SERVER_DEF"
                Case 3090
                    Return "DbCS_A_TAGS_LOG_AUDIT_MSG"
                Case 3091
                    Return "DbCS_A_TAGS_WHO_AM_I"
                Case 3092
                    Return "DbCS_A_TAGS_REORDER_DOCUMENTS"
                Case Else
                    Return "UNKNOWN(" + id.ToString + ")"
            End Select
        ElseIf id >= 6500 And id < 7000 Then
            Select Case id
                Case 6500
                    Return "DbCS_L_GET_USER_COUNT"
                Case 6501
                    Return "DbCS_L_GET_USER_N"
                Case 6502
                    Return "DbCS_L_GET_ALL_USERS"
                Case 6503
                    Return "DbCS_L_GET_NAMED_USER"
                Case 6504
                    Return "DbCS_L_ADD_USER"
                Case 6505
                    Return "DbCS_L_UPDATE_USER"
                Case 6506
                    Return "DbCS_L_DELETE_USER"
                Case 6600
                    Return "DbCS_L_GET_APP_SETTINGS"
                Case 6601
                    Return "DbCS_L_GET_APP_PERMS"
                Case 6602
                    Return "DbCS_L_GET_SETTING"
                Case 6603
                    Return "DbCS_L_GET_PERM"
                Case 6604
                    Return "DbCS_L_SET_SETTING"
                Case 6605
                    Return "DbCS_L_SET_PERM"
                Case 6606
                    Return "DbCS_L_GET_NODE_ID"
                Case 6607
                    Return "DbCS_L_GET_GROUP_COUNT"
                Case 6608
                    Return "DbCS_L_GET_GROUP_N"
                Case 6609
                    Return "DbCS_L_GET_ALL_GROUPS"
                Case 6610
                    Return "DbCS_L_GET_NAMED_GROUP"
                Case 6611
                    Return "DbCS_L_ADD_GROUP"
                Case 6612
                    Return "DbCS_L_UPDATE_GROUP"
                Case 6613
                    Return "DbCS_L_DELETE_GROUP"
                Case 6614
                    Return "DbCS_L_GET_ENV_LIST"
                Case 6615
                    Return "DbCS_L_ADD_ENV"
                Case 6616
                    Return "DbCS_L_ADD_APP"
                Case 6617
                    Return "DbCS_L_GET_APP"
                Case 6618
                    Return "DbCS_L_GET_APP_NAMES_FOR_ENV"
                Case 6619
                    Return "DbCS_L_SET_PARAM_VALUE_FROM_STRING"
                Case 6620
                    Return "DbCS_L_GET_PARAM_NODE"
                Case 6621
                    Return "DbCS_L_DELETE_SETTING"
                Case 6622
                    Return "DbCS_L_GET_PARAM_TREE"
                Case 6623
                    Return "DbCS_L_DELETE_APP"
                Case 6624
                    Return "DbCS_L_DELETE_ENV"
                Case 6625
                    Return "DbCS_L_SET_CUR_USER_FIELD"
                Case 6626
                    Return "DbCS_L_GET_CUR_USER_FIELD"
                Case 6627
                    Return "DbCS_L_GET_SERVER_INFO"
                Case 6628
                    Return "DbCS_L_GET_SERVER_VER"
                Case 6629
                    Return "DbCS_L_GET_CUR_USER_DETAILS"
                Case 6630
                    Return "DbCS_L_SET_CUR_USER_PASSWORD"
                Case 6631
                    Return "DbCS_L_INC_GREEN_VALUE"
                Case 6632
                    Return "DbCS_L_SET_GREEN_VALUE"
                Case 6633
                    Return "DbCS_L_GET_GREEN_DATA"
                Case 6634
                    Return "DbCS_L_INIT_GREEN_DATA"
                Case 6635
                    Return "DbCS_L_RESET_GREEN_ADHOC"
                Case 6636
                    Return "DbCS_L_GET_USERNAME_FROM_SIDSTR"
                Case 6637
                    Return "DbCS_L_GET_USER_APP_XML"
                Case 6638
                    Return "DbCS_L_GET_USER_APP_SETTING"
                Case 6639
                    Return "DbCS_L_SET_USER_APP_XML"
                Case 6640
                    Return "DbCS_L_ADD_USER_ENV"
                Case 6641
                    Return "DbCS_L_DELETE_USER_ENV"
                Case 6642
                    Return "DbCS_L_SET_APP_SCHEMA"
                Case 6643
                    Return "DbCS_L_GET_APP_SCHEMA"
                Case 6644
                    Return "DbCS_L_GET_SCHEMA_LIST"
                Case 6645
                    Return "DbCS_L_GET_MASTER_ENV_XML"
                Case 6646
                    Return "DbCS_L_GET_APP_XML"
                Case 6647
                    Return "DbCS_L_SET_APP_XML"
                Case 6648
                    Return "DbCS_L_GET_USERS_XML"
                Case 6649
                    Return "DbCS_L_GET_USER_XML"
                Case 6650
                    Return "DbCS_L_SET_USER_DETAILS"
                Case 6651
                    Return "DbCS_L_SET_USER_OPTIONS"
                Case 6652
                    Return "DbCS_L_SET_USER_XML"
                Case 6653
                    Return "DbCS_L_IMPORT_APP_SCHEMA"
                Case 6654
                    Return "DbCS_L_SET_USER_PASSWORD"
                Case 6655
                    Return "DbCS_L_SET_USERS_XML"
                Case 6656
                    Return "DbCS_L_GET_ENV_DESC"
                Case 6657
                    Return "DbCS_L_SET_ENV_DESC"
                Case 6658
                    Return "DbCS_L_GET_CAL_XML"
                Case 6659
                    Return "DbCS_L_SET_USER_CAL_COUNT"
                Case 6660
                    Return "DbCS_L_GET_APP_USERS_XML"
                Case 6661
                    Return "DbCS_L_SET_USER_APP_SETTING"
                Case 6662
                    Return "DbCS_L_LOGOFF_OTHER"
                Case 6663
                    Return "DbCS_L_GET_PW_RULES"
                Case 6664
                    Return "DbCS_L_SET_USER_APP_BRANCH_XML"
                Case 6665
                    Return "DbCS_L_SET_PW_RULES"
                Case 6666
                    Return "DbCS_L_GET_CU_DEFAULT_ENV"
                Case 6667
                    Return "DbCS_L_SET_CU_DEFAULT_ENV"
                Case 6668
                    Return "DbCS_L_GET_CU_DEFAULT_LANG"
                Case 6669
                    Return "DbCS_L_SET_CU_DEFAULT_LANG"
                Case 6670
                    Return "DbCS_L_GET_CU_FIELD_EX"
                Case 6671
                    Return "DbCS_L_GET_SID_ENV"
                Case 6672
                    Return "DbCS_L_GET_CUR_ENV"
                Case 6673
                    Return "DbCS_L_SET_CUR_ENV"
                Case 6674
                    Return "DbCS_L_SET_CU_APP_BRANCH_XML"
                Case 6675
                    Return "DbCS_L_GET_APP_SERVER_LIST_XML"
                Case 6676
                    Return "DbCS_L_SET_APP_SERVER_LIST_XML"
                Case 6677
                    Return "DbCS_L_GET_LUS_XML"
                Case 6678
                    Return "DbCS_L_REBUILD_LUS_TOKENS"
                Case 6679
                    Return "DbCS_L_CLEAR_OLD_CONNECTIONS"
                Case 6680
                    Return "DbCS_L_KICK_USERS"
                Case Else
                    Return "UNKNOWN(" + id.ToString + ")"
            End Select
        ElseIf id >= 8000 Then
            Select Case id
                Case 8000
                    Return "DbCS_AUTH_ADD_ENTRY"
                Case 8001
                    Return "DbCS_AUTH_GET_CURRENT_AUTHS"
                Case 8002
                    Return "DbCS_AUTH_SET_ENTRY_STATE"
                Case 8003
                    Return "DbCS_AUTH_PURGE_ENTRIES"
                Case 8004
                    Return "DbCS_AUTH_REMINDER_ENTRY"
                Case 8005
                    Return "DbCS_AUTH_SET_DEADLINE"
                Case 8006
                    Return "DbCS_AUTH_READ_STATEMAP"
                Case 8007
                    Return "DbCS_AUTH_WRITE_STATEMAP"
                Case 8008
                    Return "DbCS_AUTH_GET_ENTRY_HISTORY"
                Case 8009
                    Return "DbCS_AUTH_STORE_EMAIL"
                Case 8010
                    Return "DbCS_AUTH_GET_HISTORY_DATED"
                Case 8011
                    Return "DbCS_AUTH_SET_ENTRY_ROUTE"
                Case 8012
                    Return "DbCS_AUTH_EXPORT_ROUTES"
                Case 8013
                    Return "DbCS_AUTH_IMPORT_ROUTES"
                Case 8014
                    Return "DbCS_AUTH_DELETE_ENTRY"
                Case 8015
                    Return "DbCS_AUTH_SET_ENTRY_STATE_V"
                Case 8016
                    Return "DbCS_AUTH_INITIALISE"
                Case 8017
                    Return "DbCS_AUTH_GET_USERLIST"
                Case 8018
                    Return "DbCS_AUTH_ADD_USER"
                Case 8019
                    Return "DbCS_AUTH_DELETE_USER"
                Case 8020
                    Return "DbCS_AUTH_UPDATE_USER"
                Case 8021
                    Return "DbCS_AUTH_IS_ADMINISTRATOR"
                Case 8022
                    Return "DbCS_AUTH_SET_USER_DATA"
                Case 8023
                    Return "DbCS_AUTH_SET_COMMENT"
                Case 8024
                    Return "DbCS_AUTH_EMAIL_ADMIN"
                Case 8025
                    Return "DbCS_AUTH_CLEAR_COMPLETED"
                Case 8026
                    Return "DbCS_AUTH_GET_LOG"
                Case 8027
                    Return "DbCS_AUTH_GET_RECENT_LOG"
                Case 8028
                    Return "DbCS_AUTH_GET_HOMEDIR_FILE"
                Case 8029
                    Return "DbCS_AUTH_PUT_HOMEDIR_FILE"
                Case 8030
                    Return "DbCS_AUTH_GET_SERVER_INFO"
                Case 8031
                    Return "DbCS_AUTH_LOG_MESSAGE"
                Case 8032
                    Return "DbCS_AUTH_GET_RULES_FILE"
                Case 8033
                    Return "DbCS_AUTH_PUT_RULES_FILE"
                Case 8034
                    Return "DbCS_AUTH_SET_PASSWORD"
                Case 8035
                    Return "DbCS_AUTH_SET_OTHER"
                Case 8036
                    Return "DbCS_AUTH_SET_USER_OTHER_DATA"
                Case 8037
                    Return "DbCS_AUTH_GET_RULES_FILE_TIME"
                Case 8038
                    Return "DbCS_AUTH_GET_COMPRESSED_CURRENT_AUTHS"
                Case 8039
                    Return "DbCS_AUTH_GET_COMPRESSED_RULES_FILE"
                Case 8040
                    Return "DbCS_AUTH_IS_ROUTE_ON_SERVER"
                Case 8041
                    Return "DbCS_AUTH_GET_CURRENT_USER_LEVEL"
                Case 8042
                    Return "DbCS_AUTH_GET_DEFAULT_USER_DATA_NAMES"
                Case 8043
                    Return "DbCS_AUTH_GET_USER_PREFS"
                Case 8044
                    Return "DbCS_AUTH_SET_USER_PREFS"
                Case 8045
                    Return "DbCS_AUTH_GET_UPC_DATA"
                Case 8046
                    Return "DbCS_AUTH_SET_MIN_USER_LOGON_LEVEL"
                Case 8047
                    Return "DbCS_AUTH_SET_ALL_USER_DATA"
                Case 8048
                    Return "DbCS_AUTH_SET_GRID_DATA"
                Case 8049
                    Return "DbCS_AUTH_GET_GRID_DATA"
                Case 8050
                    Return "DbCS_AUTH_WIN_LOGON"
                Case 8051
                    Return "DbCS_AUTH_GET_ARCHIVE_LOGON_DETAILS"
                Case 8052
                    Return "DbCS_AUTH_ACTION_VALIDATE_UD"
                Case 8053
                    Return "DbCS_AUTH_GET_CONFIG_DATA"
                Case 8054
                    Return "DbCS_AUTH_GET_LOGO"
                Case 8055
                    Return "DbCS_AUTH_GET_COMBO_LOOKUP"
                Case 8056
                    Return "DbCS_AUTH_GET_PW_SECURITY_LEVEL"
                Case 8057
                    Return "DbCS_AUTH_INC_GREEN_VALUES"
                Case 8058
                    Return "DbCS_AUTH_UPDATE_SEARCH_DATA"
                Case Else
                    Return "UNKNOWN(" + id.ToString + ")"
            End Select
        Else
            ' IDs below 3000, from 4000 to 6499, and from 7000 to 7999 land here. The named
            ' connect and logon constants are matched alongside the 4000 and 5000 series.
            Select Case id
                Case DbCS_CONNECT
                    Return "DbCS_CONNECT"
                Case DbCS_LOGON
                    Return "DbCS_LOGON"
                Case DbCS_LOGOFF
                    Return "DbCS_LOGOFF"
                Case DbCS_SID_LOGON
                    Return "DbCS_SID_LOGON"
                Case 4000
                    Return "DbCS_A_BLOB_ADD_BLOB"
                Case 4001
                    Return "DbCS_A_BLOB_GET_BLOB"
                Case 4002
                    Return "DbCS_A_BLOB_GET_PAGE"
                Case 4003
                    Return "DbCS_A_BLOB_CONVERT"
                Case 4004
                    Return "DbCS_A_BLOB_FAX"
                Case 4005
                    Return "DbCS_A_BLOB_EMAIL"
                Case 4006
                    Return "DbCS_A_BLOB_CREATE_CONTAINER"
                Case 4007
                    Return "DbCS_A_BLOB_UNPACK_DL_CONTAINER"
                Case 4008
                    Return "DbCS_A_BLOB_GET_TYPE"
                Case 4009
                    Return "DbCS_A_BLOB_GET_CONTAINER_ENTRY_HANDLE"
                Case 4010
                    Return "DbCS_A_BLOB_GET_CONTAINER_ENTRY"
                Case 4011
                    Return "DbCS_A_BLOB_GET_CONTAINER_ENTRY_COUNT"
                Case 4012
                    Return "DbCS_A_BLOB_GET_CONVERTED_PAGE"
                Case 4013
                    Return "DbCS_A_BLOB_ADV_FAX"
                Case 4014
                    Return "DbCS_A_BLOB_REQUEST_SLOT"
                Case 4015
                    Return "DbCS_A_BLOB_UPDATE_SLOT"
                Case 4016
                    Return "DbCS_A_BLOB_MULTIPLE_EMAIL"
                Case 4017
                    Return "DbCS_A_BLOB_MULTIPLE_FAX"
                Case 4018
                    Return "DbCS_A_BLOB_ADD_MIME_TYPE"
                Case 4019
                    Return "DbCS_A_BLOB_HIDE_MIME_TYPE"
                Case 4020
                    Return "DbCS_A_BLOB_GET_TYPE_FROM_NAME"
                Case 4021
                    Return "DbCS_A_BLOB_GET_MIME_ARRAY"
                Case 4022
                    Return "DbCS_A_BLOB_UPDATE_MIME_TYPE"
                Case 5000
                    Return "DbCS_A_XFORM_TRANSFORM"
                Case 5001
                    Return "DbCS_A_XFORM_GET_CONVERTED_PAGE"
                Case Else
                    Return "UNKNOWN(" + id.ToString + ")"
            End Select
        End If
    End Function

    ''' <summary>
    ''' Rewrites one log line as "Message Begin - &lt;name&gt;" when it contains either message-ID
    ''' marker, and otherwise returns it unchanged. Both markers are 15 characters long, so i + 15
    ''' points at the first character after the marker, and the next four characters are read as the
    ''' ID. For example, "... -- MessageID: 3005 ..." becomes "Message Begin -
    ''' DbCS_A_TAGS_GET_SEARCH_ROWS".
    ''' </summary>
    Public Function TranslateMessage(result As String) As String
        Dim res As String
        Dim i As Integer
        Dim id As Integer
        i = result.IndexOf(" -- MessageID: ")
        If i >= 0 Then
            Try
                res = result.Substring(i + 15, 4)
                ' A one-digit ID followed by " (0" cannot pass through CInt, so this exact
                ' four-character text is mapped to DbCS_CONNECT directly.
                If res = "1 (0" Then
                    id = DbCS_CONNECT
                Else
                    id = CInt(res)
                End If
                res = DbArchive.TranslateMessageID(id)
                result = "Message Begin - " + res
            Catch
            End Try
            ' Returned whether or not the ID could be translated; a Substring or CInt failure
            ' inside the Try leaves result as it was.
            Return result
        End If
        ' Handles the second marker form in the same way as the first; when a line carries both
        ' markers, the first one wins.
        i = result.IndexOf("Got message ID:")
        If i >= 0 Then
            Try
                res = result.Substring(i + 15, 4)
                If res = "1 (0" Then
                    id = DbCS_CONNECT
                Else
                    id = CInt(res)
                End If
                res = DbArchive.TranslateMessageID(id)
                result = "Message Begin - " + res
            Catch
            End Try
            Return result
        End If
        Return result
    End Function

    ''' <summary>
    ''' Fills buf from position 0 with exactly bytesToRead bytes, looping because a single
    ''' NetworkStream.Read may return fewer bytes than asked. Returns 0 on success, or -1 when there
    ''' is no connection or when the peer closes (Read returns 0) before the count is reached.
    ''' Callers test the result as a Boolean, so any nonzero value means failure. buf must hold at
    ''' least bytesToRead bytes.
    ''' </summary>
    Public Function DbCSGetData(ByRef buf() As Byte, bytesToRead As Integer) As Integer
        If curCon Is Nothing Then
            Return -1
        End If
        Dim totRead As Integer = 0
        If bytesToRead = 0 Then Return 0
        While bytesToRead > 0
            Dim i As Integer = curCon.GetStream.Read(buf, totRead, bytesToRead)
            If i = 0 Then
                Return -1
            End If

            totRead += i

            bytesToRead -= i
        End While

        Return 0
    End Function
    ''' <summary>
    ''' Reads a length-prefixed string: a 4-byte length, then that many bytes decoded with the
    ''' default code page, dropping one trailing NUL if present. Every failure and a zero length
    ''' return an empty string, so callers cannot tell an empty value from an error.
    ''' </summary>
    Public Function DbCSGetString() As String
        Dim buf() As Byte
        Dim len As Integer
        If curCon Is Nothing Then
            Return ""
        End If
        If DbCSGetInt(len) Then
            Return ""
        End If
        If len = 0 Then
            Return ""
        End If
        ReDim buf(len)
        If DbCSGetData(buf, len) < 0 Then
            Return ""
        End If
        ' When the sender counts the terminator in the length (6 for "hello" plus NUL), the last
        ' byte is excluded before decoding.
        If buf(len - 1) = 0 Then len = len - 1
        Return System.Text.Encoding.Default.GetString(buf, 0, len)
    End Function
    ''' <summary>
    ''' Ends the current exchange by shutting down both directions, disconnecting and closing the
    ''' client. curCon itself is kept, and the next request goes back through ServerConnect to open
    ''' a new connection.
    ''' </summary>
    Public Sub DbCSCloseSocket()
        If curCon Is Nothing Then
            Return
        End If
        curCon.Client.Shutdown(SocketShutdown.Both)
        curCon.Client.Disconnect(True)
        curCon.Close()
    End Sub

    ''' <summary>
    ''' Writes a 4-byte Integer in host byte order (BitConverter). Returns -1 without writing when
    ''' there is no live connection, and 0 otherwise.
    ''' </summary>
    Public Function DbCSSendInt(value As Integer) As Integer
        If curCon Is Nothing Then
            Return -1
        End If
        If Not curCon.Connected Then
            Return -1
        End If
        curCon.GetStream.Write(BitConverter.GetBytes(value), 0, 4)
        Return 0
    End Function

    ''' <summary>
    ''' Writes the 8-byte request/reply header: the message ID in bytes 0-3 and the length in bytes
    ''' 4-7. The array has nine elements, but only the first eight are sent.
    ''' </summary>
    Public Function DbCSSendMessage(msgID As Integer, msgLen As Integer) As Integer
        Dim buf(8) As Byte

        If curCon Is Nothing Then
            Return -1
        End If
        If Not curCon.Connected Then
            Return -1
        End If
        BitConverter.GetBytes(msgID).CopyTo(buf, 0)
        BitConverter.GetBytes(msgLen).CopyTo(buf, 4)

        curCon.GetStream.Write(buf, 0, 8)
        Return 0
    End Function


    ''' <summary>
    ''' Makes sure curCon holds a connected client, reusing it when it is still connected. Otherwise
    ''' it resolves serverName through DNS and tries each returned address in order, using a client
    ''' of that address's family, and returns True on the first that connects. An exception from one
    ''' address is caught so the next can be tried. When none connect, curCon is left Nothing and
    ''' the result is False.
    ''' </summary>
    Public Function ServerConnect(createServer As Boolean) As Boolean
        Dim reconnect As Boolean = False
        If curCon Is Nothing Then reconnect = True
        If Not reconnect Then reconnect = Not curCon.Connected
        If reconnect Then
            curCon = Nothing
            Dim ipHE As IPHostEntry
            ' DbCSConnect must have set serverName and serverPort before any request reaches this
            ' point.
            ipHE = Dns.GetHostEntry(serverName)

            For Each ip As IPAddress In ipHE.AddressList
                Dim ipEP As New IPEndPoint(ip, serverPort)
                Try
                    curCon = New TcpClient(ipEP.AddressFamily)
                    curCon.Connect(ipEP)
                    If curCon.Connected Then Return True
                    curCon = Nothing
                Catch ex As Exception
                    curCon = Nothing
                End Try
            Next
            If curCon Is Nothing Then Return False
        End If
        Return curCon.Connected
    End Function
    ''' <summary>
    ''' Opens the connection if needed and sends the request preamble: the connection UID as 4
    ''' bytes, then the header carrying msgId and msgLen. Returns 0 when both were written and -1
    ''' otherwise. The caller then writes the body and reads the reply.
    ''' </summary>
    Public Function DbCSStartRequest(msgId As Integer, msgLen As Integer) As Integer
        ServerConnect(True)

        If curCon Is Nothing OrElse Not curCon.Connected Then
            Return -1
        End If
        ' A nonzero result from DbCSSendInt means the write did not happen, so the socket is
        ' dropped before failure is reported.
        If DbCSSendInt(CInt(connectionUID)) Then
            curCon.Client.Disconnect(True)
            Return -1
        End If
        Return DbCSSendMessage(msgId, msgLen)
    End Function

    ''' <summary>
    ''' Reads an 8-byte reply header into msgID and msgLen (ID first, then length, in host byte
    ''' order) and returns 0. Returns -1 when not connected, or when a single Read yields anything
    ''' other than 8 bytes.
    ''' </summary>
    Public Function DbCSReceiveMessage(ByRef msgID As Integer, ByRef msgLen As Integer) As Integer
        Dim buf(8) As Byte
        If curCon Is Nothing Then
            Return -1
        End If
        If Not curCon.Connected Then
            Return -1
        End If

        If curCon.GetStream.Read(buf, 0, 8) <> 8 Then
            Return -1
        End If
        msgID = BitConverter.ToInt32(buf, 0)
        msgLen = BitConverter.ToInt32(buf, 4)
        Return 0

    End Function

    ''' <summary>
    ''' Writes the first bufLen bytes of buf. Returns 0 on success and -1 without a live connection.
    ''' </summary>
    Public Function DbCSSendData(buf() As Byte, bufLen As Integer) As Integer
        If curCon Is Nothing Then
            Return -1
        End If
        If Not curCon.Connected Then
            Return -1
        End If

        curCon.GetStream.Write(buf, 0, bufLen)
        Return 0

    End Function
    ''' <summary>
    ''' Writes the stream's contents for Length bytes from the start of its underlying buffer,
    ''' regardless of Position. A Nothing stream counts as an empty body and succeeds without
    ''' touching the socket, which DbCSServerDataMessage relies on for requests with no body.
    ''' </summary>
    Public Function DbCSSendData(buf As MemoryStream) As Integer
        If buf Is Nothing Then Return 0
        If curCon Is Nothing Then
            Return -1
        End If
        If Not curCon.Connected Then
            Return -1
        End If
        curCon.GetStream.Write(buf.GetBuffer, 0, CInt(buf.Length))
        Return 0
    End Function
    ''' <summary>
    ''' Sends s as UTF-8 followed by a NUL terminator. The count passed is the character count plus
    ''' one, matching the Len(name) + 1 lengths that callers put in their headers.
    ''' </summary>
    Public Function DbCSSendData(s As String)
        Return DbCSSendData(System.Text.Encoding.UTF8.GetBytes(s + Chr(0)), Len(s) + 1)

    End Function

    ''' <summary>
    ''' Performs one complete round trip: a header with command and the stream's length, the stream
    ''' as the body, then the reply header read into msgId and msgLen. Returns 0 only if all three
    ''' steps succeed. The socket is left open so the caller can read further data or close it.
    ''' </summary>
    Public Function DbCSServerDataMessage(command As Integer, buf As MemoryStream, ByRef msgId As Integer, ByRef msgLen As Integer) As Integer
        Dim bufLen As Integer
        If buf Is Nothing Then
            bufLen = 0
        Else
            bufLen = CInt(buf.Length)
        End If
        If DbCSStartRequest(command, bufLen) Then Return -1
        If DbCSSendData(buf) Then Return -1
        If DbCSReceiveMessage(msgId, msgLen) Then Return -1
        Return 0
    End Function

    ''' <summary>
    ''' Picks an address family from the first network interface. No interfaces, or an exception
    ''' while reading its IPv6 properties, gives InterNetwork; readable IPv6 properties with an
    ''' index above -999 give InterNetworkV6.
    ''' </summary>
    Public Function IGetAddressFamily() As AddressFamily
        Dim adList() As NetworkInterface = NetworkInterface.GetAllNetworkInterfaces()
        If adList.Length() < 1 Then Return AddressFamily.InterNetwork

        Try
            Dim ipvX As IPv6InterfaceProperties = adList(0).GetIPProperties().GetIPv6Properties()
            If ipvX.Index > -999 Then
                Return AddressFamily.InterNetworkV6
            End If
        Catch es1 As Exception
            Return AddressFamily.InterNetwork
        End Try

        Return AddressFamily.InterNetwork

    End Function
    ''' <summary>
    ''' Public wrapper around IGetAddressFamily.
    ''' </summary>
    Public Function GetAddressFamily() As AddressFamily
        Return IGetAddressFamily()
    End Function

    ''' <summary>
    ''' Records the server address, clears the cached version and key, drops any open client, and
    ''' performs the DbCS_CONNECT handshake with conUID as the UID. The reply's ID becomes serverVer
    ''' and its length becomes serverKey. The socket is closed before returning, so the returned
    ''' client only signals success (Nothing means failure), and later requests reconnect through
    ''' ServerConnect.
    ''' </summary>
    Public Function DbCSConnect(conUID As UInt32, newName As String, newPort As Integer) As TcpClient

        connectionUID = conUID
        serverVer = 0
        serverKey = 0
        serverName = newName
        serverPort = newPort

        ' The existing connection may already be broken; errors while closing it are ignored
        ' because it is replaced anyway.
        If curCon IsNot Nothing Then
            Try
                If curCon.Connected Then
                    curCon.Close()
                End If
            Catch ex As Exception

            End Try
            curCon = Nothing
        End If
        ServerConnect(True)
        If curCon Is Nothing Then Return Nothing

        If curCon.Connected Then
            Dim tSrvVer, tsrvKey As Integer
            ' No body is sent (the stream is Nothing); the reply header alone carries the version
            ' and key. A failed round trip leaves serverVer at 0, so IsConnected stays False.
            If DbCSServerDataMessage(DbCS_CONNECT, Nothing, tSrvVer, tsrvKey) Then
                DbCSCloseSocket()
                curCon = Nothing
                Return Nothing
            End If
            serverVer = tSrvVer
            serverKey = tsrvKey
        End If

        DbCSCloseSocket()

        Return curCon
    End Function

    ''' <summary>
    ''' Handshake with a UID of 0, as used before any logon.
    ''' </summary>
    Public Function DbCSConnect(newName As String, newPort As Integer) As TcpClient
        Return DbCSConnect(0, newName, newPort)
    End Function

    ''' <summary>
    ''' Converts between host and network byte order with HostToNetworkOrder. On a little-endian
    ''' host the four bytes are reversed (&amp;H01000000 becomes 1); on a big-endian host the value
    ''' is unchanged. Applying it twice restores the input.
    ''' </summary>
    Public Function EndianSwap(v As Integer) As Integer
        Return System.Net.IPAddress.HostToNetworkOrder(v)
    End Function

    ''' <summary>
    ''' Returns 1 when any bit of feedbit is set in curr, and 0 otherwise; it is called with
    ''' single-bit masks to pick out one tap.
    ''' </summary>
    Public Function BitTest(curr As UInt32, feedbit As UInt32) As UInt32
        If (curr And feedbit) Then Return 1
        Return 0
    End Function
    ''' <summary>
    ''' One step of a shift-register sequence. The feedback bit is the XOR of bits 0, 7, 11 and 23
    ''' of curr; the value is shifted right by one and the feedback goes into bit 30. Starting from
    ''' 1, bit 0 is the only set tap, so the next value is &amp;H40000000; from there every tap is
    ''' clear and the value halves to &amp;H20000000.
    ''' </summary>
    Public Function COMMS_PRBS(curr As UInt32) As UInt32
        Dim feedbit As UInt32
        Dim newv As UInt32

        feedbit = BitTest(curr, CType(&H1, UInt32))

        feedbit = Me.BitTest(curr, CType(&H80, UInt32)) Xor feedbit
        feedbit = Me.BitTest(curr, CType(&H800, UInt32)) Xor feedbit

        feedbit = Me.BitTest(curr, CType(&H800000, UInt32)) Xor feedbit

        newv = (curr >> 1) Xor (feedbit << 30)
        Return newv
    End Function
    ''' <summary>
    ''' XORs length bytes of buffer, starting at offset, with a keystream taken from the low byte of
    ''' successive COMMS_PRBS states seeded by seed. States whose low byte is zero are skipped, so
    ''' every byte is changed. Because XOR is its own inverse, running the pass again with the same
    ''' seed restores the data. A seed of 0 or a length below 1 leaves the buffer unchanged and
    ''' returns 0; otherwise the last state is returned.
    ''' </summary>
    Public Function CommsEncryptBuffer(buffer() As Byte, offset As Integer, length As Integer, seed As UInt32) As UInt32
        Dim i As Integer
        Dim ec As Byte

        If length < 1 Or seed = 0 Then
            Return 0
        End If
        ' Only the low 31 bits take part, matching COMMS_PRBS, which places its feedback at bit
        ' 30.
        seed = seed And &H7FFFFFFF
        For i = 1 To length
retry:
            seed = COMMS_PRBS(seed)
            ' A zero low byte would leave the data byte unchanged, so the generator is stepped
            ' again until the low byte is nonzero. Both ends must skip the same states to stay in
            ' step.
            If (seed And &HFF) = 0 Then GoTo retry
            ec = CType((seed And &HFF), Byte)

            buffer(i - 1 + offset) = buffer(i - 1 + offset) Xor ec
        Next
        Return seed

    End Function
    ''' <summary>
    ''' Same transform, starting at the beginning of buffer.
    ''' </summary>
    Public Function CommsEncryptBuffer(buffer() As Byte, length As Integer, seed As UInt32) As UInt32
        Return CommsEncryptBuffer(buffer, 0, length, seed)
    End Function
    ''' <summary>
    ''' Decryption is the same XOR pass, so it simply reruns the encryption with the same key.
    ''' </summary>
    Public Function CommsDecryptBuffer(buffer() As Byte, bufLen As Integer, encryptKey As UInt32) As UInt32
        Return CommsEncryptBuffer(buffer, bufLen, encryptKey)
    End Function
    ''' <summary>
    ''' Reads one 4-byte Integer in host byte order into value. Returns 0 on success, or -1 when not
    ''' connected or when a single Read returns fewer than 4 bytes.
    ''' </summary>
    Public Function DbCSGetInt(ByRef value As Integer) As Integer
        Dim buf(4) As Byte
        If curCon Is Nothing Then
            Return -1
        End If
        If Not curCon.Connected Then
            Return -1
        End If
        If curCon.GetStream.Read(buf, 0, 4) <> 4 Then
            Return -1
        End If
        value = BitConverter.ToInt32(buf, 0)
        Return 0
    End Function

    ''' <summary>
    ''' Logs on with a user name and password over the connection prepared by DbCSConnect. The body
    ''' is the user name as UTF-8 plus NUL, followed by a 20-byte password block that is zero-padded
    ''' or truncated to 20 bytes and XOR-encrypted with a fixed seed. The server answers with a
    ''' 4-byte failure code, stored in failReason, and then a header whose length field is the new
    ''' connection UID. Returns that UID, or 0 on any failure.
    ''' </summary>
    Public Function DbCSLogon(userName As String, password As String, ByRef failReason As Integer) As Integer
        Dim buf(20) As Byte
        If curCon Is Nothing Then
            Return 0
        End If
        ' Cleared first, so the request goes out with UID 0 and a failed logon leaves the session
        ' logged off.
        connectionUID = 0

        If userName = "" Then
            Return 0
        End If
        If DbCSStartRequest(DbCS_LOGON, Len(userName) + 1) Then
            Return 0
        End If
        Dim ms As New MemoryStream(Len(userName) + 1)

        ms.Write(System.Text.Encoding.UTF8.GetBytes(userName), 0, Len(userName))
        ms.WriteByte(0)

        DbCSSendData(ms)

        Dim passwordBytes() As Byte = System.Text.Encoding.UTF8.GetBytes(password)
        ' buf starts zeroed, so a password shorter than 20 bytes is NUL-padded, and a longer one
        ' is cut at 20 bytes.
        Array.Copy(passwordBytes, buf, Math.Min(passwordBytes.Length, 20))
        CommsEncryptBuffer(buf, 20, 40007)

        ms = New MemoryStream(20)

        ms.Write(buf, 0, 20)
        ms.Position = 0
        DbCSSendData(ms)

        ' The failure code arrives before the reply header. It is read even on success so that the
        ' header which follows is read from the right position.
        If DbCSGetInt(failReason) Then Return 0

        Dim tMsgID As Integer
        Dim tMsgLen As Integer
        If (DbCSReceiveMessage(tMsgID, tMsgLen)) Then
            Return 0
        End If

        DbCSCloseSocket()

        ' The reply length field is the session UID; once stored here, it is sent with every later
        ' request.
        connectionUID = CUInt(tMsgLen)

        Return tMsgLen

    End Function
    ''' <summary>
    ''' Logon overload for callers that do not need the server's failure code.
    ''' </summary>
    Public Function DbCSLogon(userName As String, password As String) As Integer
        Dim rc As Integer = 0

        Return DbCSLogon(userName, password, rc)
    End Function
    ''' <summary>
    ''' Logs on with a SID string instead of a name and password. The string is sent as UTF-8 plus
    ''' NUL, the 4-byte failure code is read and discarded, and the reply header's length becomes
    ''' the connection UID. Returns the UID, or 0 on failure or an empty SID. The reply lands in the
    ''' shared msgID and msgLen fields.
    ''' </summary>
    Public Function DbCSSIDLogon(sidStr As String) As Integer
        If curCon Is Nothing Then
            Return 0
        End If

        If sidStr = "" Then
            Return 0
        End If
        connectionUID = 0
        If DbCSStartRequest(DbCS_SID_LOGON, Len(sidStr) + 1) Then
            Return 0
        End If
        Dim failReason As Integer
        Dim b() As Byte = System.Text.Encoding.UTF8.GetBytes(sidStr + Chr(0))
        If (DbCSSendData(b, Len(sidStr) + 1)) Then
            Return 0
        End If
        If DbCSGetInt(failReason) Then Return 0

        If DbCSReceiveMessage(msgID, msgLen) Then Return 0
        DbCSCloseSocket()
        connectionUID = CUInt(msgLen)

        Return msgLen

    End Function
    ''' <summary>
    ''' Ends the session. The request carries the UID in the header length field and has no body.
    ''' The UID is cleared when the start fails or when the reply length is zero or more; a failure
    ''' while reading the reply keeps it. Returns the reply length, -1 on failure, or 0 when there
    ''' was no connection or session.
    ''' </summary>
    Public Function DbCSLogoff() As Integer
        If curCon Is Nothing Then
            Return 0
        End If
        If connectionUID = 0 Then
            Return 0
        End If
        If DbCSStartRequest(DbCS_LOGOFF, CInt(connectionUID)) Then
            connectionUID = 0
            Return -1
        End If
        Dim tmpMsgID As Integer
        Dim tmpMsgLen As Integer

        If (DbCSReceiveMessage(tmpMsgID, tmpMsgLen)) Then
            Return -1
        End If

        DbCSCloseSocket()

        If tmpMsgLen >= 0 Then
            connectionUID = 0
        End If

        Return tmpMsgLen

    End Function


#End Region

    ''' <summary>
    ''' Starts a request and waits for an immediate acknowledgement before any body is sent. Returns
    ''' 0 when the first reply is DbCS_ACKNOWLEDGE, -1 when the send or read fails, and -100 (after
    ''' closing the socket) for any other reply. Callers then send their body and read a second
    ''' reply with DbCSReceiveMessage. The first reply is left in the shared msgID and msgLen.
    ''' </summary>
    Public Function DbCSStartRequestL(cmd As Integer, cmdLen As Integer) As Integer
        If DbCSStartRequest(cmd, cmdLen) Then
            Return -1
        End If
        If (DbCSReceiveMessage(msgID, msgLen)) Then
            Return -1
        End If

        If (msgID = DbCS_ACKNOWLEDGE) Then
            Return 0
        End If
        DbCSCloseSocket()
        Return -100
    End Function

#Region "Document Cache Functions"

    ''' <summary>
    ''' Decodes one 540-byte column record at offset. The name is at 0 (default code page), the
    ''' display name at 128 and the comment at 256 (both UTF-8), followed by seven 4-byte values
    ''' from 512 to 536, ending with the unsigned flags. ConvertColToBuf writes the same layout.
    ''' </summary>
    Private Sub ConvertBufToColumn(ByRef buf() As Byte, offset As Integer, ByRef col As colFormatStruct)
        col.name = ByteToString(buf, offset)
        col.displayName = ByteToUTF8String(buf, offset + 128)
        col.comment = ByteToUTF8String(buf, offset + 256)
        col.maxLen = BitConverter.ToInt32(buf, offset + 512)
        col.size = BitConverter.ToInt32(buf, offset + 516)
        col.fieldType = BitConverter.ToInt32(buf, offset + 520)
        col.offset = BitConverter.ToInt32(buf, offset + 524)
        col.indexed = BitConverter.ToInt32(buf, offset + 528)
        col.indexLen = BitConverter.ToInt32(buf, offset + 532)
        col.flags = BitConverter.ToUInt32(buf, offset + 536)

    End Sub

    ''' <summary>
    ''' Decodes table record tablePos from buf, where each record is 2208 bytes, so record 2 starts
    ''' at 4416. The name is at 0, the column count at 128, the row buffer size at 132, the file
    ''' name at 140, alDocNo at 1168, the flags at 1180 and the display name at 1184. The 4-byte
    ''' value at 136 is the byte offset of this table's first column inside colData; column i
    ''' follows at that offset plus i * 540.
    ''' </summary>
    Private Sub ConvertBufToTable(ByRef buf() As Byte, tablePos As Integer, ByRef table As rowFormatStruct, ByRef colData() As Byte)
        Dim colPos As Integer
        Dim i As Integer

        colPos = tablePos * 2208
        table.name = ByteToString(buf, colPos)
        table.columnCount = BitConverter.ToInt32(buf, colPos + 128)
        table.rowBufferSize = BitConverter.ToInt32(buf, colPos + 132)
        table.alDocNo = BitConverter.ToInt32(buf, colPos + 1168)
        table.flags = BitConverter.ToUInt32(buf, colPos + 1180)
        table.displayName = ByteToUTF8String(buf, colPos + 1184)
        table.fileName = ByteToString(buf, colPos + 140)
        ' A column count of 0 gives ReDim(-1), an empty array, and the loop below does not run.
        ReDim table.columns(table.columnCount - 1)
        For i = 0 To table.columnCount - 1
            table.columns(i) = New colFormatStruct
            ConvertBufToColumn(colData, BitConverter.ToInt32(buf, colPos + 136) + i * 540, table.columns(i))
        Next

    End Sub


    ''' <summary>
    ''' Fills min, max, dmin, dmax and prefix for every column of cached table tablePos, reading
    ''' consecutive 88-byte records from offset. Each record holds two 4-byte integers, two 8-byte
    ''' doubles, and a NUL-terminated prefix at 24 that is read only for FF_CHILD columns; other
    ''' columns get an empty prefix. offset is passed by value, so the caller advances its own
    ''' position. Always returns 0.
    ''' </summary>
    Public Function ConvertBufToColumnExtensions(tablePos As Integer, offset As Integer, ByRef buf() As Byte) As Integer
        Dim i As Integer
        For i = 0 To tables(tablePos).columnCount - 1
            tables(tablePos).columns(i).min = BitConverter.ToInt32(buf, offset)
            tables(tablePos).columns(i).max = BitConverter.ToInt32(buf, offset + 4)
            tables(tablePos).columns(i).dmin = BitConverter.ToDouble(buf, offset + 8)
            tables(tablePos).columns(i).dmax = BitConverter.ToDouble(buf, offset + 16)
            If (tables(tablePos).columns(i).flags And DBA_FieldFlags.FF_CHILD) <> 0 Then
                tables(tablePos).columns(i).prefix = ByteToString(buf, offset + 24)
            Else
                tables(tablePos).columns(i).prefix = ""
            End If
            offset = offset + 88
        Next


        Return 0
    End Function


    ''' <summary>
    ''' Fetches the column extension block and applies it to the cached tables, so GetDocumentCache
    ''' must already have filled tables in the server's order. After the acknowledgement, a second
    ''' reply must also be DbCS_ACKNOWLEDGE, followed by a 4-byte length and that many bytes.
    ''' Returns 0 on success, or code 1, 2, 3, 4 or 6 for the step that failed.
    ''' </summary>
    Public Function GetDocumentExtensionsCache() As Integer
        If DbCSStartRequestL(DbCS_A_TAGS_GET_DOC_EXTENSIONS, 1) Then
            Return 1
        End If
        If DbCSReceiveMessage(msgID, msgLen) Then
            Return 2
        End If

        If msgID <> DbCS_ACKNOWLEDGE Then
            DbCSCloseSocket()
            Return 3
        End If
        Dim len As Integer
        If DbCSGetInt(len) Then Return 4
        Dim buf(len - 1) As Byte
        If DbCSGetData(buf, len) Then Return 6
        DbCSCloseSocket()
        Dim offset As Integer = 0
        Dim i As Integer
        ' The block holds each table's records back to back, so table i starts after 88 bytes per
        ' column of every earlier table; with tables of 3 and 5 columns, the second table starts
        ' at 264.
        For i = 0 To tableCount - 1
            ConvertBufToColumnExtensions(i, offset, buf)
            offset = offset + 88 * tables(i).columnCount
        Next


        Return 0
    End Function

    ''' <summary>
    ''' Rebuilds the table cache from the server. After the acknowledgement, the reply length is the
    ''' size of the 2208-byte table records. These are followed by a 4-byte length and a second
    ''' block holding the 540-byte column records. Both blocks are read before the socket is closed;
    ''' then the tables are decoded and GetDocumentExtensionsCache adds the extension data. Returns
    ''' 0, a code from 10 to 17 for the step that failed, or 30 plus the extension code (31 to 36).
    ''' </summary>
    Public Function GetDocumentCache() As Integer

        If curCon Is Nothing Then
            Return 10
        End If

        ' The value -1 goes in the header length; no body follows this request.
        If DbCSStartRequestL(DbCS_A_TAGS_GET_DOCUMENT_N, -1) Then
            Return 11
        End If
        If DbCSReceiveMessage(msgID, msgLen) Then
            Return 12
        End If

        If msgID = DbCS_A_PERMISSION_DENIED Then
            Return 13
        End If
        Dim tmpLen As Integer
        tmpLen = msgLen
        Dim buf(tmpLen - 1) As Byte
        If DbCSGetData(buf, tmpLen) Then
            Return 15
        End If

        Dim nameBufLen As Integer

        DbCSGetInt(nameBufLen)
        Dim nameBuf(nameBufLen - 1) As Byte

        If DbCSGetData(nameBuf, nameBufLen) Then
            Return 17
        End If


        DbCSCloseSocket()

        ' The record count comes from the block size: 6624 bytes gives 3 tables. Tables are
        ' replaced only after all data has arrived, so a failed read keeps the previous cache.
        tableCount = CInt(tmpLen / 2208)
        ReDim tables(tableCount - 1)

        For i As Integer = 1 To tableCount
            tables(i - 1) = New rowFormatStruct
            ConvertBufToTable(buf, i - 1, tables(i - 1), nameBuf)
        Next

        Dim rc As Integer = GetDocumentExtensionsCache()

        If rc > 0 Then Return rc + 30

        Return 0
    End Function
#End Region

#Region "Access Level Management"

    ''' <summary>
    ''' Decodes slot index of the 2644-byte access-level block and appends it to accessLevels only
    ''' when the slot's first integer is nonzero. The admin flag is at 4, the 200 document values
    ''' are spaced 8 bytes apart from 20 (only the first 4 bytes of each are read), and the
    ''' description is at 1620. oldIndex keeps the slot number so UpdateAccessLevels can write the
    ''' entry back where it came from.
    ''' </summary>
    Private Sub ConvertBufToAccessLevel(ByRef buf() As Byte, index As Integer)
        Dim pos As Integer, i As Integer
        Dim alno As Integer
        pos = index * 2644
        alno = BitConverter.ToInt32(buf, pos)
        If (alno <> 0) Then
            accessLevels(alCount).oldIndex = index
            ReDim accessLevels(alCount).documents(199)
            accessLevels(alCount).administrator = (BitConverter.ToInt32(buf, pos + 4) <> 0)
            For i = 0 To 199
                accessLevels(alCount).documents(i) = BitConverter.ToInt32(buf, pos + 20 + i * 8)
            Next
            accessLevels(alCount).description = ByteToString(buf, pos + 1620)
            alCount = alCount + 1
        End If
    End Sub

    ''' <summary>
    ''' Sends the edited access levels back as a full block of alMaxCount slots. alMap records which
    ''' list entry goes into each slot: loaded entries return to their oldIndex slot, and new
    ''' entries (oldIndex -1) take the first free slot from 1 upward. Used slots get marker 1, the
    ''' admin flag, the 200 document values and the UTF-8 description; free slots get marker 0. The
    ''' block is encrypted with the fixed seed that OpenAccessLevels decrypts with and is sent after
    ''' the acknowledgement. Returns the reply length, or -1.
    ''' </summary>
    Public Function UpdateAccessLevels() As Integer
        Dim i As Integer
        Dim buf() As Byte
        Dim alno As Integer
        Dim j As Integer
        Dim alMap(alMaxCount) As Integer

        For i = 0 To alMaxCount - 1
            alMap(i) = -1
        Next
        For i = 0 To alCount - 1
            If (accessLevels(i).oldIndex > -1) Then
                alMap(accessLevels(i).oldIndex) = i
            End If
        Next
        ' Put new entries into empty slots
        For i = 0 To alCount - 1
            If accessLevels(i).oldIndex = -1 Then
                ' The search starts at slot 1, so a new entry is never placed in slot 0. When no
                ' free slot remains, the entry gets no slot and is not written.
                For j = 1 To alMaxCount - 1
                    If alMap(j) = -1 Then
                        alMap(j) = i
                        Exit For
                    End If
                Next
            End If
        Next
        ' The block starts zeroed, so unused bytes, the unread halves of the 8-byte document
        ' spacing and the bytes after each description stay zero. A description shorter than 1024
        ' bytes therefore remains NUL-terminated.
        ReDim buf(2644 * alMaxCount)

        For i = 0 To alMaxCount - 1
            If alMap(i) <> -1 Then
                alno = 1
                System.Buffer.BlockCopy(BitConverter.GetBytes(alno), 0, buf, i * 2644, 4)
                alno = alMap(i)
                Dim tmpAdmin As Integer
                If accessLevels(alno).administrator Then
                    tmpAdmin = 1
                Else
                    tmpAdmin = 0

                End If
                System.Buffer.BlockCopy(BitConverter.GetBytes(tmpAdmin), 0, buf, i * 2644 + 4, 4)

                For j = 0 To 199
                    System.Buffer.BlockCopy(BitConverter.GetBytes(accessLevels(alno).documents(j)), 0, buf, i * 2644 + 20 + j * 8, 4)
                Next
                Dim desc() As Byte
                desc = System.Text.Encoding.UTF8.GetBytes(accessLevels(alno).description)
                desc.CopyTo(buf, i * 2644 + 1620)
            Else
                alno = 0
                System.Buffer.BlockCopy(BitConverter.GetBytes(alno), 0, buf, i * 2644, 4)
            End If
        Next

        If DbCSStartRequestL(DbCS_A_TAGS_UPDATE_ACCESS_LEVELS, 1) Then Return -1

        ' The block is encrypted only after the acknowledgement, just before sending; a failed
        ' start returns with buf still unencrypted.
        CommsEncryptBuffer(buf, 2644 * alMaxCount, 13)

        If DbCSSendData(buf, 2644 * alMaxCount) < 0 Then
            DbCSCloseSocket()
            Return -1
        End If

        If DbCSReceiveMessage(msgID, msgLen) < 0 Then
            Return -1
        End If
        DbCSCloseSocket()

        Return msgLen
    End Function

    ''' <summary>
    ''' Loads all access-level slots. After the acknowledgement, a second reply must be
    ''' DbCS_ACKNOWLEDGE; its length is the block size, and the block is decrypted in place with the
    ''' fixed seed that UpdateAccessLevels uses. alMaxCount becomes the slot count (5288 bytes gives
    ''' 2 slots) and alCount the number of used slots. Returns 0, or 1, 2, 3, 4 or 5 for the step
    ''' that failed; any failure keeps the previous list.
    ''' </summary>
    Public Function OpenAccessLevels() As Integer
        Dim i As Integer, len As Integer

        If (DbCSStartRequestL(DbCS_A_TAGS_OPEN_ACCESS_LEVELS, 1)) Then Return 1

        If (DbCSReceiveMessage(msgID, msgLen)) Then Return 2
        If msgID <> DbCS_ACKNOWLEDGE Then
            DbCSCloseSocket()
            Return 5
        End If
        len = msgLen
        If len = 0 Then
            Return 3
        End If
        ' accessBuf has len + 1 elements; only the first len are read and decrypted.
        Dim accessBuf(len) As Byte
        If (DbCSGetData(accessBuf, len)) Then
            Return 4
        End If
        CommsDecryptBuffer(accessBuf, len, 13)
        DbCSCloseSocket()
        alMaxCount = CInt(len / 2644)
        alCount = 0
        ' Sized for every slot, so AddAccessLevel can fill unused array entries up to alMaxCount.
        ReDim accessLevels(alMaxCount - 1)
        For i = 1 To alMaxCount
            ConvertBufToAccessLevel(accessBuf, i - 1)
        Next

        Return 0

    End Function

    ''' <summary>
    ''' Sends the unlock request and returns 0 only when the second reply is DbCS_ACKNOWLEDGE; any
    ''' other outcome gives -1.
    ''' </summary>
    Public Function UnlockAccessLevels() As Integer

        If DbCSStartRequestL(DbCS_A_TAGS_UNLOCK_ACCESS_LEVELS, 1) Then
            Return -1
        End If
        If DbCSReceiveMessage(msgID, msgLen) Then
            Return -1
        End If
        DbCSCloseSocket()

        If msgID = DbCS_ACKNOWLEDGE Then
            Return 0
        End If
        Return -1
    End Function

    ''' <summary>
    ''' Appends a new, non-administrator access level with all 200 document values zero. Fails when
    ''' every slot is in use, or when another entry already has the same description (compared
    ''' exactly, case included). oldIndex -1 marks it for a free slot in UpdateAccessLevels.
    ''' </summary>
    Public Function AddAccessLevel(name As String) As Boolean
        Dim i As Integer

        If alCount >= alMaxCount Then Return False

        For i = 0 To alCount - 1
            If accessLevels(i).description = name Then Return False
        Next

        accessLevels(alCount).oldIndex = -1
        accessLevels(alCount).description = name
        accessLevels(alCount).administrator = False
        ReDim accessLevels(alCount).documents(199)
        Array.Clear(accessLevels(alCount).documents, 0, 200)
        alCount = alCount + 1

        Return True
    End Function

    ''' <summary>
    ''' Appends newName as a copy of the admin flag and document values of the entry described as
    ''' oldName. Fails when the slots are full, when newName is already taken, or when oldName is
    ''' not found. If several entries share oldName, the last one is copied.
    ''' </summary>
    Public Function CopyAccessLevel(oldName As String, newName As String)
        Dim i As Integer, oldPos As Integer
        If alCount >= alMaxCount Then Return False
        oldPos = -1

        For i = 0 To alCount - 1
            If accessLevels(i).description = newName Then Return False
            If accessLevels(i).description = oldName Then
                oldPos = i
            End If

        Next
        If (oldPos < 0) Then Return False
        accessLevels(alCount).oldIndex = -1
        accessLevels(alCount).description = newName
        accessLevels(alCount).administrator = accessLevels(oldPos).administrator
        ReDim accessLevels(alCount).documents(199)
        accessLevels(oldPos).documents.CopyTo(accessLevels(alCount).documents, 0)
        alCount = alCount + 1

        Return True
    End Function
    ''' <summary>
    ''' Removes entry pos by shifting later entries down one place and reducing alCount. pos must be
    ''' between 1 and alCount - 1, so entry 0 can never be deleted. Document values are copied into
    ''' the existing arrays instead of the arrays being swapped. Since oldIndex moves with each
    ''' entry, UpdateAccessLevels writes the removed entry's slot as free unless a new entry takes
    ''' it.
    ''' </summary>
    Public Function DeleteAccessLevel(pos As Integer) As Boolean
        Dim i As Integer
        If pos < 1 Then Return False
        If pos >= alCount Then Return False
        For i = pos + 1 To alCount - 1
            accessLevels(i).documents.CopyTo(accessLevels(i - 1).documents, 0)
            accessLevels(i - 1).administrator = accessLevels(i).administrator
            accessLevels(i - 1).description = accessLevels(i).description
            accessLevels(i - 1).oldIndex = accessLevels(i).oldIndex
        Next
        alCount = alCount - 1
        Return True

    End Function

    ''' <summary>
    ''' Deletes the first entry with exactly this description. An entry at position 0 is refused by
    ''' the index overload, so the result for it is False, as it is for an unknown name.
    ''' </summary>
    Public Function DeleteAccessLevel(alName As String) As Boolean
        Dim i As Integer
        For i = 0 To alCount - 1
            If accessLevels(i).description = alName Then
                Return DeleteAccessLevel(i)
            End If
        Next
        Return False
    End Function

#End Region


#Region "Lowlevel BIN Interface"
    ''' <summary>
    ''' Reads a 4-byte Integer at offset and, when byteSwap is set, reverses it with EndianSwap;
    ''' this is how log files written in the other byte order are read.
    ''' </summary>
    Public Function ReadInt(ByRef buf() As Byte, offset As Integer, byteSwap As Boolean) As Integer
        Dim value As Integer

        value = BitConverter.ToInt32(buf, offset)
        If byteSwap Then value = EndianSwap(value)

        Return value
    End Function
    ''' <summary>
    ''' Reads len bytes of file data already announced by a reply header, optionally closes the
    ''' socket, then decrypts in place when decryptKey is nonzero. The array has len + 1 elements.
    ''' Returns Nothing for a negative len or a short read.
    ''' </summary>
    Public Function DbCSGetFileDataIntoBuffer(len As Integer, closeSocket As Boolean, decryptKey As UInt32) As Byte()
        If len < 0 Then Return Nothing
        Dim buf(len) As Byte
        If (DbCSGetData(buf, len) < 0) Then Return Nothing

        If closeSocket Then DbCSCloseSocket()


        If decryptKey <> 0 Then CommsDecryptBuffer(buf, len, decryptKey)

        Return buf


    End Function
    ''' <summary>
    ''' Writes the first len bytes of buf to localName, replacing any existing file. Returns -1 if
    ''' the file cannot be created or written, and 0 otherwise.
    ''' </summary>
    Public Function CreateFileFromBuffer(localName As String, ByRef buf() As Byte, len As Integer) As Integer
        ' Create local copy of file
        Try
            Dim fs As New FileStream(localName, FileMode.Create, FileAccess.Write)
            Try
                fs.Write(buf, 0, len)
            Catch ex As Exception
                fs.Close()
                Return -1
            End Try
            fs.Close()
        Catch ex As Exception
            Return -1
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Downloads the server log to localName. On DbCS_ACKNOWLEDGE, the reply length is the byte
    ''' count of the data that follows, which is decrypted with a fixed key and written out; the
    ''' result is that of CreateFileFromBuffer. A permission-denied reply gives -2, and other
    ''' failures give -1.
    ''' </summary>
    Public Function DbCSGetLog(localName As String) As Integer
        If (DbCSStartRequestL(DbCS_A_TAGS_GET_LOG, 1)) Then
            Return -1
        End If
        If (DbCSReceiveMessage(msgID, msgLen)) Then
            Return -1
        End If

        If msgID = DbCS_ACKNOWLEDGE Then
            Dim fileDataLen As Integer
            fileDataLen = msgLen

            Dim fileData() As Byte
            fileData = Me.DbCSGetFileDataIntoBuffer(fileDataLen, True, &HA791)
            Return CreateFileFromBuffer(localName, fileData, fileDataLen)
        Else
            If msgID = DbCS_A_PERMISSION_DENIED Then Return -2
            Return -1
        End If

    End Function
    ''' <summary>
    ''' Downloads the log into a temporary file, parses it into logHeader and logFile with
    ''' ReadLogFile, and deletes the temporary file in every case, ignoring errors while deleting.
    ''' Returns False when the download or the parse fails.
    ''' </summary>
    Public Function DbCSReadServerLog() As Boolean
        Dim tmpName As String
        Dim rc As Integer
        tmpName = My.Computer.FileSystem.GetTempFileName()
        rc = DbCSGetLog(tmpName)
        If (rc < 0) Then
            Try
                My.Computer.FileSystem.DeleteFile(tmpName)
            Catch ex As Exception

            End Try
            Return False
        End If
        Dim res As Boolean = ReadLogFile(tmpName)
        Try
            My.Computer.FileSystem.DeleteFile(tmpName)

        Catch ex As Exception

        End Try
        Return res
    End Function

    ''' <summary>
    ''' Decodes log slot n (1 to maxSlots - 1, since slot 0 is the header) from its 1024-byte record
    ''' into ee, swapping bytes as the header requires. Field offsets: id 0, type 4, sysErr 8, ETime
    ''' from the Unix seconds at 12, user 16, ip 48, port 52, linkID 56, linkFile 60, BLOB 64, msg
    ''' 68. It then classifies the message: an ID after a message-ID marker sets msgID, and a
    ''' completion line sets msgEnd and timeTaken. Returns False only for an out-of-range n.
    ''' </summary>
    Public Function ReadELogEntry(fs As FileStream, ByRef eh As EHeader, ByRef ee As EEntry, n As Integer) As Boolean
        Dim buf(1024) As Byte
        Dim i As Integer
        Dim idStr As String

        If n < 1 Then Return False
        If n >= eh.maxSlots Then Return False

        fs.Seek(n * 1024, SeekOrigin.Begin)
        fs.Read(buf, 0, 1024)

        ee.id = ReadInt(buf, 0, eh.byteSwap)

        ee.type = ReadInt(buf, 4, eh.byteSwap)
        ee.sysErr = ReadInt(buf, 8, eh.byteSwap)
        ee.user = ByteToString(buf, 16)
        ee.ip = ReadInt(buf, 48, eh.byteSwap)
        ee.port = ReadInt(buf, 52, eh.byteSwap)
        ee.linkID = ReadInt(buf, 56, eh.byteSwap)
        ee.linkFile = ReadInt(buf, 60, eh.byteSwap)
        ee.BLOB = ReadInt(buf, 64, eh.byteSwap)
        ee.ETime = DbArchive.ConvDate(CUInt(ReadInt(buf, 12, eh.byteSwap)))
        ee.msg = CleanedByteToString(buf, 68)
        ' Both markers are 15 characters long, so the next four characters are the ID, and "1 (0"
        ' stands for DbCS_CONNECT. An unparsable ID leaves msgID unchanged. These entries return
        ' early, keeping msgEnd False.
        i = ee.msg.IndexOf("Got message ID:")
        If (i >= 0) Then
            Try
                idStr = ee.msg.Substring(i + 15, 4)
                If idStr = "1 (0" Then
                    ee.msgID = DbCS_CONNECT
                    Return True
                End If
                ee.msgID = CInt(idStr)
            Catch
            End Try
            Return True
        End If

        ' Only lines that begin with "Request from" are searched for the " -- MessageID: " marker.
        If ee.msg.IndexOf("Request from") = 0 And ee.msg.IndexOf(" -- MessageID: ") >= 0 Then
            i = ee.msg.IndexOf(" -- MessageID: ")
            If (i >= 0) Then
                Try
                    idStr = ee.msg.Substring(i + 15, 4)
                    If idStr = "1 (0" Then
                        ee.msgID = DbCS_CONNECT
                        Return True
                    End If
                    ee.msgID = CInt(idStr)
                Catch
                End Try

            End If

        ElseIf ee.msg.IndexOf("Finished processing message") >= 0 And ee.msg.IndexOf(" took approx ") >= 0 Then
            ' Marks the completion line that ConvertLogToString pairs with a message start.
            ' Removing the phrase and "seconds" leaves the number, so " took approx 3 seconds"
            ' gives 3; a failed conversion leaves timeTaken unchanged.
            ee.msgEnd = True
            Try
                Dim secondsStr As String
                secondsStr = ee.msg.Substring(ee.msg.IndexOf(" took approx "))
                secondsStr = secondsStr.Replace(" took approx ", "")
                secondsStr = secondsStr.Replace("seconds", "")
                ee.timeTaken = CInt(secondsStr)
            Catch ex As Exception

            End Try
        Else
            ' Reached for lines that match neither the request test nor the completion test.
            ee.msgEnd = False
        End If


        Return True
    End Function

    ''' <summary>
    ''' Header and entries of the last log parsed by ReadLogFile. logFile has maxSlots elements, of
    ''' which the first maxSlots - 1 are filled.
    ''' </summary>
    Public logHeader As EHeader
    Public logFile() As EEntry

    ''' <summary>
    ''' Parses a downloaded log file made of 1024-byte slots. Slot 0 is the header: the version at 0
    ''' must read as 1 either directly or after EndianSwap (which sets byteSwap), the slot count is
    ''' at 12 and nextPos at 16. Entries are read starting at nextPos, wrapping from the last slot
    ''' back to 1 and skipping the header. Returns False for a missing file or an unknown version.
    ''' </summary>
    Public Function ReadLogFile(logFileName As String) As Boolean
        If Not File.Exists(logFileName) Then Return False

        Dim fs As New FileStream(logFileName, FileMode.Open, FileAccess.Read)
        Dim buf(1024) As Byte

        fs.Read(buf, 0, 1024)

        logHeader.maxSlots = 0
        logHeader.byteSwap = False
        logHeader.version = BitConverter.ToInt32(buf, 0)
        If logHeader.version <> 1 Then
            logHeader.version = EndianSwap(logHeader.version)
            If logHeader.version <> 1 Then
                fs.Close()
                Return False
            End If
            logHeader.byteSwap = True
        End If

        logHeader.maxSlots = BitConverter.ToInt32(buf, 12)
        logHeader.nextPos = BitConverter.ToInt32(buf, 16)
        If logHeader.byteSwap Then
            logHeader.maxSlots = EndianSwap(logHeader.maxSlots)
            logHeader.nextPos = EndianSwap(logHeader.nextPos)
        End If

        ' A file shorter than the header claims limits maxSlots to the whole slots actually
        ' present; for example, a 5120-byte file gives 5.
        If fs.Length < logHeader.maxSlots * 1024 Then
            logHeader.maxSlots = CInt(fs.Length / 1024)
        End If
        ReDim logFile(logHeader.maxSlots - 1)

        Dim pos As Integer
        Dim n As Integer

        n = logHeader.nextPos
        ' With maxSlots 5 and nextPos 3, slots 3, 4, 1 and 2 fill logFile(0) to logFile(3). A
        ' nextPos at or beyond maxSlots starts at slot 1.
        If n >= logHeader.maxSlots Then n = 1

        For pos = 1 To logHeader.maxSlots - 1
            ReadELogEntry(fs, logHeader, logFile(pos - 1), n)
            n = n + 1
            If n >= logHeader.maxSlots Then n = 1
        Next
        fs.Close()
        Return True

    End Function

    ''' <summary>
    ''' Formats the parsed log as one "time : text" line per entry, oldest first or newest first. A
    ''' message-start entry looks ahead for its completion line, always towards later slots whatever
    ''' the display order. If one is found, a single line with the elapsed seconds is printed; if
    ''' the next start or the end of the log comes first, a warning line is printed instead.
    ''' filterStandardMessages hides connect entries, starts completed by the very next entry, and
    ''' (by forcing hideFinished) completion lines; translateMessages replaces raw text with
    ''' symbolic names.
    ''' </summary>
    Public Function ConvertLogToString(newestFirst As Boolean, filterStandardMessages As Boolean, _
                       translateMessages As Boolean, hideFinished As Boolean) As String

        ' Fewer than two slots means there are no entries; entries occupy indexes 0 to maxSlots -
        ' 2.
        If logHeader.maxSlots < 2 Then Return ""
        Dim res As String = ""
        Dim start As Integer
        Dim ed As Integer

        If filterStandardMessages Then hideFinished = True

        Dim dir As Integer
        If newestFirst Then
            start = logHeader.maxSlots - 2
            ed = 0
            dir = -1
        Else
            start = 0
            ed = logHeader.maxSlots - 2
            dir = 1
        End If
        Dim pos As Integer, i As Integer, npos As Integer
        For pos = start To ed Step dir
            ' Connect entries stand alone and are shown, translated, unless filtering is on.
            If (logFile(pos).msgID = DbCS_CONNECT) Then
                If Not filterStandardMessages Then
                    res = res + logFile(pos).ETime.ToString + " : " + TranslateMessage(logFile(pos).msg) + vbNewLine
                End If
            Else
                ' A positive msgID marks a message-start entry found by ReadELogEntry.
                If logFile(pos).msgID > 0 Then
                    npos = pos
                    i = 0
                    Do
                        i = i + 1
                        npos = npos + 1
                        ' Index maxSlots - 1 is one past the last filled entry. Reaching it, or
                        ' reaching another start entry, ends the search without a completion.
                        If (npos = logHeader.maxSlots - 1) Or (logFile(npos).msgID > 0) Then
                            If translateMessages Then
                                res = res + logFile(pos).ETime.ToString + " : Message begin - " + DbArchive.TranslateMessageID(logFile(pos).msgID) + " -- *** Warning could not detect message completion ***" + vbNewLine
                            Else
                                res = res + logFile(pos).ETime.ToString + " : " + logFile(pos).msg + vbNewLine
                            End If
                            Exit Do
                        End If
                        ' Example: a start for 3005, an unrelated line, then "... took approx 2
                        ' seconds" gives i = 2 and the line "Message begin -
                        ' DbCS_A_TAGS_GET_SEARCH_ROWS -- Finished after 2 seconds". Under
                        ' filtering, i = 1 means the completion immediately followed the start,
                        ' and nothing is printed.
                        If logFile(npos).msgEnd Then
                            If translateMessages Then
                                If filterStandardMessages And i <= 1 Then Exit Do

                                res = res + logFile(pos).ETime.ToString + " : Message begin - " + DbArchive.TranslateMessageID(logFile(pos).msgID) + " -- Finished after " + CStr(logFile(npos).timeTaken) + " seconds" + vbNewLine
                            Else
                                If filterStandardMessages And i <= 1 Then Exit Do
                                res = res + logFile(pos).ETime.ToString + " : " + logFile(pos).msg + vbNewLine
                            End If
                            Exit Do
                        End If
                    Loop
                    Continue For
                End If
                ' Completion lines are already summarised with their start entry, so they are
                ' shown on their own only when hideFinished is off.
                If logFile(pos).msgEnd Then
                    If Not hideFinished Then
                        res = res + logFile(pos).ETime.ToString + " : " + logFile(pos).msg + vbNewLine
                    End If
                    Continue For
                End If
                res = res + logFile(pos).ETime.ToString + " : " + logFile(pos).msg + vbNewLine
            End If
        Next

        Return res
    End Function

    ''' <summary>
    ''' Translated, unfiltered output that hides completion lines, in the chosen order.
    ''' </summary>
    Public Function ConvertLogToString(newestFirst As Boolean) As String

        Return ConvertLogToString(newestFirst, False, True, True)
    End Function

    ''' <summary>
    ''' Same defaults, oldest first.
    ''' </summary>
    Public Function ConvertLogToString() As String
        Return ConvertLogToString(False, False, True, True)
    End Function

#End Region
#Region "DbLockArchive"
    ''' <summary>
    ''' Locks the archive with a zero-length request. Returns -2 for permission denied, the second
    ''' reply's length otherwise, or -1 on a communication failure.
    ''' </summary>
    Public Function DbCSLockArchive() As Integer

        If DbCSStartRequestL(DbCS_A_TAGS_LOCK_ARCHIVE, 0) Then
            Return -1
        End If
        If DbCSReceiveMessage(msgID, msgLen) Then
            Return -1
        End If
        DbCSCloseSocket()

        If msgID = DbCS_A_PERMISSION_DENIED Then Return -2
        Return msgLen
    End Function
#End Region

#Region "DbUnlockArchive"
    ''' <summary>
    ''' Counterpart of DbCSLockArchive, with the same exchange and return codes.
    ''' </summary>
    Public Function DbCSUnlockArchive() As Integer

        If DbCSStartRequestL(DbCS_A_TAGS_UNLOCK_ARCHIVE, 0) Then
            Return -1
        End If
        If DbCSReceiveMessage(msgID, msgLen) Then
            Return -1
        End If
        DbCSCloseSocket()

        If msgID = DbCS_A_PERMISSION_DENIED Then Return -2
        Return msgLen
    End Function
#End Region

#Region "DbCreateDocument"
    ''' <summary>
    ''' Creates a new document (table) and gives it the three standard columns. The name must pass
    ''' IsValidID, and the server must answer DbCS_ACKNOWLEDGE with length 0. The layout is then
    ''' sent with DbCSUpdateDocument, which computes sizes and offsets, and the cache is reloaded so
    ''' FindTable can see the new table. Returns False when validation, creation or the layout
    ''' update fails; a cache reload problem is reported but still returns True.
    ''' </summary>
    Public Function DbCSCreateDocument(docName As String) As Boolean
        If Not IsValidID(docName) Then Return False
        If DbCSStartRequestL(DbCS_A_TAGS_CREATE_DOCUMENT, Len(docName) + 1) Then
            Return False
        End If
        If DbCSSendData(docName) <> 0 Then
            Return False
        End If
        If DbCSReceiveMessage(msgID, msgLen) Then
            Return False
        End If
        DbCSCloseSocket()

        If msgID <> DbCS_ACKNOWLEDGE Or msgLen <> 0 Then Return False

        ' Set in the standard fields for the document
        Dim rfs As New rowFormatStruct
        ' Sizes and offsets are left to SetColumnExtraData inside DbCSUpdateDocument: ARCH_USER
        ' with maxLen 32 gets 36 bytes at offset 0, ARCH_DATE gets 4 bytes at 36, and BLOB gets 4
        ' bytes at 40.
        rfs.columnCount = 3
        ReDim rfs.columns(2)
        rfs.name = docName
        rfs.displayName = docName
        rfs.fileName = ""

        rfs.columns(0) = New colFormatStruct
        rfs.columns(0).name = "ARCH_USER"
        rfs.columns(0).displayName = "Deposited By"
        rfs.columns(0).comment = ""
        rfs.columns(0).fieldType = DBA_FT.FT_STRING
        rfs.columns(0).maxLen = 32
        rfs.columns(0).size = 36
        rfs.columns(0).flags = DBA_FieldFlags.FF_SYSTEM

        rfs.columns(1) = New colFormatStruct
        rfs.columns(1).name = "ARCH_DATE"
        rfs.columns(1).displayName = "Archive Date"
        rfs.columns(1).fieldType = DBA_FT.FT_DATE
        rfs.columns(1).size = 4
        rfs.columns(1).flags = DBA_FieldFlags.FF_SYSTEM
        rfs.columns(1).comment = ""

        rfs.columns(2) = New colFormatStruct
        rfs.columns(2).name = "BLOB"
        rfs.columns(2).displayName = "Image Pointer"
        rfs.columns(2).fieldType = DBA_FT.FT_BLOB
        rfs.columns(2).size = 4
        rfs.columns(2).flags = 3
        rfs.columns(2).comment = ""

        If (DbCSUpdateDocument(rfs)) Then
            MsgBox("Error setting standard fields for new document")
            Return False
        End If

        If GetDocumentCache() < 0 Then
            MsgBox("Error reading back document cache after creating table")
            Return True
        End If
        Return True
    End Function
#End Region

#Region "DbIsDocumentEmpty"

    ''' <summary>
    ''' Sends the document name after the acknowledgement and returns the server's answer from the
    ''' reply length, -2 for permission denied, or -1 on failure.
    ''' </summary>
    Public Function DbCSIsDocumentEmpty(docName As String) As Integer
        If DbCSStartRequestL(DbCS_A_TAGS_IS_DOCUMENT_EMPTY, Len(docName) + 1) Then
            Return -1
        End If
        If DbCSSendData(docName) <> 0 Then
            Return -1
        End If
        If DbCSReceiveMessage(msgID, msgLen) Then
            Return -1
        End If
        DbCSCloseSocket()
        If msgID = DbCS_A_PERMISSION_DENIED Then Return -2

        Return msgLen
    End Function

    ''' <summary>
    ''' Same exchange as DbCSIsDocumentEmpty, using the empty-document request.
    ''' </summary>
    Public Function DbCSEmptyDocument(docName As String)

        If DbCSStartRequestL(DbCS_A_TAGS_EMPTY_DOCUMENT, Len(docName) + 1) Then
            Return -1
        End If
        If DbCSSendData(docName) <> 0 Then
            Return -1
        End If
        If DbCSReceiveMessage(msgID, msgLen) Then
            Return -1
        End If
        DbCSCloseSocket()
        If msgID = DbCS_A_PERMISSION_DENIED Then Return -2

        Return msgLen
    End Function

    ''' <summary>
    ''' Same exchange, using the delete request. The local cache is not touched here, so FindTable
    ''' still finds the table until GetDocumentCache runs again.
    ''' </summary>
    Public Function DbCSDeleteDocument(docName As String) As Integer

        If DbCSStartRequestL(DbCS_A_TAGS_DELETE_DOCUMENT, Len(docName) + 1) Then
            Return -1
        End If
        If DbCSSendData(docName) <> 0 Then
            Return -1
        End If
        If DbCSReceiveMessage(msgID, msgLen) Then
            Return -1
        End If
        DbCSCloseSocket()
        If msgID = DbCS_A_PERMISSION_DENIED Then Return -2

        Return msgLen
    End Function



#End Region

#Region "DbUpdateDocument"

    ''' <summary>
    ''' Encodes a table layout into the 2208-byte record that ConvertBufToTable reads. Field
    ''' offsets: name 0, column count 128, row buffer size 132, file name 140, headerSize 1164,
    ''' alDocNo 1168, locked 1172, loaded 1176, flags 1180, display name 1184; strings are UTF-8.
    ''' The column offset at 136 stays zero, and the column records follow as a separate block.
    ''' </summary>
    Public Function ConvertRFSToClientBuffer(ByRef rfs As rowFormatStruct) As Byte()
        Dim cb(2207) As Byte

        Encoding.UTF8.GetBytes(rfs.name).CopyTo(cb, 0)
        System.Buffer.BlockCopy(BitConverter.GetBytes(rfs.columnCount), 0, cb, 128, 4)
        System.Buffer.BlockCopy(BitConverter.GetBytes(rfs.rowBufferSize), 0, cb, 132, 4)


        System.Text.Encoding.UTF8.GetBytes(rfs.fileName).CopyTo(cb, 140)
        System.Buffer.BlockCopy(BitConverter.GetBytes(rfs.headerSize), 0, cb, 1164, 4)
        System.Buffer.BlockCopy(BitConverter.GetBytes(rfs.alDocNo), 0, cb, 1168, 4)
        System.Buffer.BlockCopy(BitConverter.GetBytes(rfs.locked), 0, cb, 1172, 4)
        System.Buffer.BlockCopy(BitConverter.GetBytes(rfs.loaded), 0, cb, 1176, 4)
        System.Buffer.BlockCopy(BitConverter.GetBytes(rfs.flags), 0, cb, 1180, 4)
        System.Text.Encoding.UTF8.GetBytes(rfs.displayName).CopyTo(cb, 1184)
        Return cb
    End Function


    ''' <summary>
    ''' Encodes one column into the 540-byte layout that ConvertBufToColumn reads. Strings are UTF-8
    ''' and depend on the zeroed buffer for their terminators.
    ''' </summary>
    Private Sub ConvertColToBuf(ByRef col As colFormatStruct, ByRef buf() As Byte, offset As Integer)

        System.Text.Encoding.UTF8.GetBytes(col.name).CopyTo(buf, offset)
        System.Text.Encoding.UTF8.GetBytes(col.displayName).CopyTo(buf, offset + 128)
        System.Text.Encoding.UTF8.GetBytes(col.comment).CopyTo(buf, offset + 256)
        System.Buffer.BlockCopy(BitConverter.GetBytes(col.maxLen), 0, buf, offset + 512, 4)
        System.Buffer.BlockCopy(BitConverter.GetBytes(col.size), 0, buf, offset + 516, 4)
        System.Buffer.BlockCopy(BitConverter.GetBytes(col.fieldType), 0, buf, offset + 520, 4)
        System.Buffer.BlockCopy(BitConverter.GetBytes(col.offset), 0, buf, offset + 524, 4)
        System.Buffer.BlockCopy(BitConverter.GetBytes(col.indexed), 0, buf, offset + 528, 4)
        System.Buffer.BlockCopy(BitConverter.GetBytes(col.indexLen), 0, buf, offset + 532, 4)
        System.Buffer.BlockCopy(BitConverter.GetBytes(col.flags), 0, buf, offset + 536, 4)

    End Sub
    ''' <summary>
    ''' Encodes one 88-byte column extension record in the layout ConvertBufToColumnExtensions
    ''' reads; a Nothing prefix is written as empty.
    ''' </summary>
    Private Sub ConvertCESToBuf(ByRef col As colFormatStruct, ByRef buf() As Byte, offset As Integer)

        System.Buffer.BlockCopy(BitConverter.GetBytes(col.min), 0, buf, offset + 0, 4)
        System.Buffer.BlockCopy(BitConverter.GetBytes(col.max), 0, buf, offset + 4, 4)
        System.Buffer.BlockCopy(BitConverter.GetBytes(col.dmin), 0, buf, offset + 8, 8)
        System.Buffer.BlockCopy(BitConverter.GetBytes(col.dmax), 0, buf, offset + 16, 8)
        If col.prefix Is Nothing Then col.prefix = ""
        System.Text.Encoding.UTF8.GetBytes(col.prefix).CopyTo(buf, offset + 24)

    End Sub
    ''' <summary>
    ''' Lays out the row, taking each column's offset as the running total of earlier sizes. Strings
    ''' take maxLen + 1 rounded up to a multiple of 4 (maxLen 32 gives 33, then 36), and UTF-8
    ''' fields take four bytes per character plus the terminator (maxLen 10 gives 44). Floating
    ''' point takes 8 bytes and every other type 4, with maxLen forced to the size. The index length
    ''' always equals the size.
    ''' </summary>
    Private Sub SetColumnExtraData(ByRef doc As rowFormatStruct)
        Dim col As colFormatStruct
        Dim i As Integer, pos As Integer

        pos = 0
        For i = 0 To doc.columnCount - 1
            col = doc.columns(i)
            col.offset = pos
            Select Case (col.fieldType)
                Case DBA_FT.FT_STRING, DBA_FT.FT_ASCII
                    col.size = col.maxLen + 1
                    ' Setting the two low bits and adding 1 rounds up to the next multiple of 4:
                    ' 33 Or 3 is 35, and 35 plus 1 is 36.
                    If (col.size And &H3) Then
                        col.size = (col.size Or &H3) + 1
                    End If
                    col.indexLen = col.size

                Case DBA_FT.FT_UTF8
                    col.size = (col.maxLen + 1) * 4

                    col.indexLen = col.size

                Case DBA_FT.FT_FLOATING_POINT
                    col.size = 8
                    col.indexLen = 8
                    col.maxLen = 8

                Case Else
                    col.size = 4
                    col.indexLen = 4
                    col.maxLen = 4
            End Select
            pos = pos + col.size


        Next
    End Sub
    ''' <summary>
    ''' Sends a complete table layout after SetColumnExtraData has computed the sizes. Servers below
    ''' version 257 get the plain update request and newer ones the extended request, with the
    ''' column count as the header length. After the acknowledgement, a second reply is checked for
    ''' permission denied. Then the 2208-byte table record and the 540-byte column records are sent;
    ''' for version 257 and above, the integer 1 and the 88-byte extension records follow. Returns
    ''' the final reply length, -2 for permission denied, or -1.
    ''' </summary>
    Public Function DbCSUpdateDocument(ByRef doc As rowFormatStruct) As Integer

        If doc.columnCount < 1 Then
            Return -1
        End If
        If UBound(doc.columns) < 0 Then
            Return -1
        End If

        SetColumnExtraData(doc)
        If doc.fileName Is Nothing Then doc.fileName = ""


        If serverVer < 257 Then
            If (DbCSStartRequestL(DbCS_A_TAGS_UPDATE_DOCUMENT, doc.columnCount)) Then
                Return -1
            End If
        Else
            If (DbCSStartRequestL(DbCS_A_TAGS_UPDATE_DOCUMENT_EX, doc.columnCount)) Then
                Return -1
            End If

        End If

        If DbCSReceiveMessage(msgID, msgLen) Then
            Return -1
        End If

        If msgID = DbCS_A_PERMISSION_DENIED Then
            DbCSCloseSocket()
            Return -2
        End If

        Dim cb() As Byte = ConvertRFSToClientBuffer(doc)
        DbCSSendData(cb, 2208)
        Dim i As Integer, ceMsg() As Byte

        ' Both arrays have one spare element; only columnCount * 540 and columnCount * 88 bytes
        ' are sent.
        ReDim ceMsg(doc.columnCount * 540)
        ReDim cb(doc.columnCount * 88)
        For i = 0 To doc.columnCount - 1
            ConvertColToBuf(doc.columns(i), ceMsg, i * 540)
            ConvertCESToBuf(doc.columns(i), cb, i * 88)
        Next
        DbCSSendData(ceMsg, doc.columnCount * 540)
        If serverVer >= 257 Then
            DbCSSendInt(1)
            DbCSSendData(cb, doc.columnCount * 88)
        End If


        If DbCSReceiveMessage(msgID, msgLen) Then
            Return -1
        End If
        DbCSCloseSocket()

        If msgID = DbCS_A_PERMISSION_DENIED Then Return -2

        Return msgLen

    End Function


    ''' <summary>
    ''' Writes one COLUMN element containing the fields that ImportColumnFromXML reads back.
    ''' </summary>
    Private Sub WriteCFSToXMLFile(ByRef fh As XmlWriter, ByRef col As colFormatStruct)
        fh.WriteStartElement("COLUMN")
        fh.WriteElementString("NAME", col.name)
        fh.WriteElementString("DISPLAY_NAME", col.displayName)
        fh.WriteElementString("COMMENT", col.comment)
        fh.WriteElementString("MAXLEN", col.maxLen)
        fh.WriteElementString("FIELD_TYPE", col.fieldType)
        fh.WriteElementString("INDEXED", col.indexed)
        fh.WriteElementString("FLAGS", col.flags)
        fh.WriteElementString("MIN", col.min)
        fh.WriteElementString("MAX", col.max)
        fh.WriteElementString("DMIN", col.dmin)
        fh.WriteElementString("DMAX", col.dmax)
        If (col.flags & 256) Then
            fh.WriteElementString("PREFIX", col.prefix)
        End If

        fh.WriteEndElement()

    End Sub
    ''' <summary>
    ''' Writes one TABLE element. COLUMN_COUNT comes before the columns because the importer sizes
    ''' its column array from it.
    ''' </summary>
    Private Sub WriteRFSToXMLFile(ByRef fh As XmlWriter, ByRef rfs As rowFormatStruct)
        Dim i As Integer
        fh.WriteStartElement("TABLE")
        fh.WriteElementString("NAME", rfs.name)
        fh.WriteElementString("DISPLAY_NAME", rfs.displayName)
        fh.WriteElementString("FLAGS", rfs.flags)

        fh.WriteElementString("COLUMN_COUNT", rfs.columnCount)
        For i = 0 To rfs.columnCount - 1
            WriteCFSToXMLFile(fh, rfs.columns(i))
        Next

        fh.WriteEndElement()

    End Sub
    ''' <summary>
    ''' Exports every cached table whose name does not start with an underscore (names that
    ''' IsValidID would refuse to create) to an XML file. The file has root DBARCHIVE, VERSION 1,
    ''' and USER_TABLE_COUNT ahead of the tables. Any existing file is overwritten, and the method
    ''' returns True once the file is written.
    ''' </summary>
    Public Function ExportUserTablesToXML(fileName As String) As Boolean
        Dim xw As New XmlTextWriter(fileName, System.Text.Encoding.UTF8)
        Dim i As Integer

        xw.WriteStartDocument()
        xw.WriteStartElement("DBARCHIVE")
        xw.WriteElementString("VERSION", "1")

        Dim userTC As Integer = 0

        For i = 0 To tableCount - 1
            ' Tables are counted in a first pass so that the count element can come before the
            ' tables.
            If (tables(i).name(0) <> "_") Then userTC = userTC + 1

        Next
        xw.WriteElementString("USER_TABLE_COUNT", userTC)

        For i = 0 To tableCount - 1
            If tables(i).name(0) <> "_" Then WriteRFSToXMLFile(xw, tables(i))
        Next

        xw.WriteEndElement()

        xw.WriteEndDocument()
        xw.Close()

        Return True
    End Function

    ''' <summary>
    ''' Reads the children of a COLUMN element into col until the reader reaches &lt;/COLUMN&gt;.
    ''' ReadElementContentAs* consumes the element and moves the reader on, so those branches need
    ''' no Read. The COLUMN start tag itself and unknown elements fall to Case Else and are skipped
    ''' with Read. Always returns True; a malformed number throws to the caller.
    ''' </summary>
    Private Function ImportColumnFromXML(ByRef fh As XmlTextReader, ByRef col As colFormatStruct) As Boolean

        While True
            If fh.NodeType = XmlNodeType.Element Then

                Select Case fh.Name
                    Case "NAME"
                        col.name = fh.ReadElementContentAsString
                    Case "DISPLAY_NAME"
                        col.displayName = fh.ReadElementContentAsString
                    Case "COMMENT"
                        col.comment = fh.ReadElementContentAsString
                    Case "MAXLEN"
                        col.maxLen = fh.ReadElementContentAsInt
                    Case "FIELD_TYPE"
                        col.fieldType = fh.ReadElementContentAsInt
                    Case "INDEXED"
                        col.indexed = fh.ReadElementContentAsInt
                    Case "FLAGS"
                        col.flags = fh.ReadElementContentAsInt
                    Case "MIN"
                        col.min = fh.ReadElementContentAsInt
                    Case "MAX"
                        col.max = fh.ReadElementContentAsInt
                    Case "DMIN"
                        col.dmin = fh.ReadElementContentAsDouble
                    Case "DMAX"
                        col.dmax = fh.ReadElementContentAsDouble
                    Case "PREFIX"
                        col.prefix = fh.ReadElementContentAsString
                    Case Else
                        fh.Read()
                End Select
            ElseIf fh.NodeType = XmlNodeType.EndElement Then
                If fh.Name = "COLUMN" Then Return True
                fh.Read()
            Else
                fh.Read()
            End If
        End While
    End Function

    ''' <summary>
    ''' Builds one table from the elements up to &lt;/TABLE&gt;. Several Ifs can run in one pass,
    ''' because each read advances the reader onto the next element. COLUMN_COUNT must come before
    ''' the COLUMN elements, which fill the array in order. At &lt;/TABLE&gt;, a table not yet in
    ''' the cache is created under an archive lock, confirmed in the cache, given the imported
    ''' layout with DbCSUpdateDocument, and the cache is reloaded. A table that already exists is
    ''' left as it is and still counts as success.
    ''' </summary>
    Private Function ImportUserTableFromXML(ByRef fh As XmlTextReader) As Boolean
        Dim pos As Integer
        Dim crf As New rowFormatStruct
        pos = 0

        While True
            If fh.NodeType = XmlNodeType.Element Then
                If fh.Name = "NAME" Then crf.name = fh.ReadElementContentAsString

                If fh.Name = "DISPLAY_NAME" Then
                    crf.displayName = fh.ReadElementContentAsString
                End If
                If fh.Name = "FLAGS" Then
                    crf.flags = fh.ReadElementContentAsInt
                End If

                If fh.Name = "COLUMN_COUNT" Then
                    crf.columnCount = fh.ReadElementContentAsInt
                    ReDim crf.columns(crf.columnCount - 1)
                End If
                If fh.Name = "COLUMN" Then
                    crf.columns(pos) = New colFormatStruct
                    ImportColumnFromXML(fh, crf.columns(pos))
                    pos = pos + 1
                End If
            End If
            If fh.NodeType = XmlNodeType.EndElement Then
                If fh.Name = "TABLE" Then
                    Dim res As Integer
                    ' FindTable ignores case, so a table whose name differs from a cached one only
                    ' in case is treated as already existing.
                    If FindTable(crf.name) Is Nothing Then
                        ' Every failure path below unlocks the archive before returning False.
                        DbCSLockArchive()
                        If Not DbCSCreateDocument(crf.name) Then
                            DbCSUnlockArchive()
                            Return False
                        End If
                        If FindTable(crf.name) Is Nothing Then
                            DbCSUnlockArchive()
                            Return False
                        End If
                        res = DbCSUpdateDocument(crf)
                        If (res < 0) Then
                            DbCSUnlockArchive()
                            Return False
                        End If
                        DbCSUnlockArchive()
                        GetDocumentCache()
                    End If

                    Return True

                End If
            End If
            fh.Read()

        End While
    End Function


    ''' <summary>
    ''' Imports tables from a file written by ExportUserTablesToXML. The reader's XmlResolver is
    ''' cleared so that external resources are not fetched, and only version 1 files are accepted.
    ''' Returns USER_TABLE_COUNT as read from the file; -1 when any table fails or on a version or
    ''' read error (with a message box); or -2 when the file cannot be opened.
    ''' </summary>
    Public Function ImportUserTablesFromXML(fileName As String) As Integer
        Dim xr As XmlTextReader
        Dim version As Integer
        Dim userTC As Integer

        Try
            xr = New XmlTextReader(fileName)
            xr.XmlResolver = Nothing
        Catch ex As Exception
            Return -2
        End Try
        Try
            ' ReadToFollowing positions the reader on VERSION, and reading its content moves the
            ' reader past it for the loop below.
            xr.ReadToFollowing("VERSION")
            version = xr.ReadElementContentAsInt
            If version <> 1 Then
                xr.Close()
                MsgBox("File is a version " + CStr(version) + " file, this program only supports version 1")
                Return -1
            End If

            While True
                If xr.NodeType = XmlNodeType.Element Then
                    If xr.Name = "USER_TABLE_COUNT" Then userTC = xr.ReadElementContentAsInt
                    If xr.Name = "TABLE" Then
                        ' One failed table makes the overall result -1, but the loop still
                        ' continues with the next TABLE.
                        If Not ImportUserTableFromXML(xr) Then userTC = -1
                    End If
                End If
                If xr.NodeType = XmlNodeType.EndElement Then
                    If xr.Name = "DBARCHIVE" Then Exit While
                End If
                xr.Read()

            End While
            xr.Close()
            Return userTC


        Catch ex As Exception
            GoTo ReadError
        End Try
        Return userTC

ReadError:
        MsgBox("Error during reading xml")
        xr.Close()
        Return -1

    End Function
#End Region

#Region "DbReorderDocuments"
    ''' <summary>
    ''' Sends newOrder as a NUL-terminated string after the acknowledgement. Returns the reply
    ''' length, -20 for permission denied, or -1 on failure.
    ''' </summary>
    Public Function DbCSReorderDocuments(newOrder As String) As Integer

        If DbCSStartRequestL(DbCS_A_TAGS_REORDER_DOCUMENTS, Len(newOrder) + 1) Then
            Return -1
        End If
        If (DbCSSendData(newOrder)) Then
            Return -1
        End If

        If (DbCSReceiveMessage(msgID, msgLen)) Then
            Return -1
        End If
        DbCSCloseSocket()

        If msgID = DbCS_A_PERMISSION_DENIED Then Return -20

        Return msgLen
    End Function
#End Region

#Region "DbInitialiseArchive"

    ''' <summary>
    ''' Initialises the archive and clears the local table cache even when the server refuses, so
    ''' GetDocumentCache must run again before FindTable finds anything.
    ''' </summary>
    Public Function DbCSInitialiseArchive() As Integer
        If DbCSStartRequestL(DbCS_A_TAGS_INITIALISE_ARCHIVE, 0) Then
            Return -1
        End If

        If DbCSReceiveMessage(msgID, msgLen) Then
            Return -1
        End If
        DbCSCloseSocket()
        ClearDocCache()
        If msgID = DbCS_A_PERMISSION_DENIED Then Return -2

        Return msgLen

    End Function
#End Region

#Region "Link management"
    ''' <summary>
    ''' Returns the number of links from the reply length on DbCS_ACKNOWLEDGE, -2 for permission
    ''' denied, and -1 otherwise.
    ''' </summary>
    Public Function DbCSGetLinkCount() As Integer
        If (DbCSStartRequestL(DbCS_A_TAGS_GET_NUM_LINKS, 1)) Then
            Return -1
        End If

        If DbCSReceiveMessage(msgID, msgLen) Then
            Return -1
        End If
        DbCSCloseSocket()
        If (msgID = DbCS_A_PERMISSION_DENIED) Then Return -2
        If (msgID = DbCS_ACKNOWLEDGE) Then
            Return msgLen
        End If
        Return -1
    End Function

    ''' <summary>
    ''' Creates a link between a field of one document and a field of another. The header length is
    ''' the source name's size, and the body follows in a fixed order: source name, source field,
    ''' destination name size, destination name, destination field, description size, description,
    ''' with each string NUL-terminated. Empty names or description and negative field numbers fail
    ''' before anything is sent. Returns the reply length, -2 for permission denied, or -1.
    ''' </summary>
    Public Function DbCSCreateLink(srcDoc As String, srcField As Integer, destDoc As String, destField As Integer, linkDesc As String) As Integer
        If srcDoc = "" Or destDoc = "" Or linkDesc = "" Then Return -1
        If srcField < 0 Or destField < 0 Then Return -1

        If (DbCSStartRequestL(DbCS_A_TAGS_CREATE_LINK, Len(srcDoc) + 1)) < 0 Then
            Return -1
        End If
        DbCSSendData(srcDoc)
        DbCSSendInt(srcField)
        DbCSSendInt(Len(destDoc) + 1)
        DbCSSendData(destDoc)
        DbCSSendInt(destField)
        DbCSSendInt(Len(linkDesc) + 1)
        DbCSSendData(linkDesc)

        If DbCSReceiveMessage(msgID, msgLen) < 0 Then
            Return -1
        End If
        DbCSCloseSocket()

        If msgID = DbCS_A_PERMISSION_DENIED Then Return -2

        Return msgLen
    End Function
    ''' <summary>
    ''' Overload that takes its fields from a DBALink.
    ''' </summary>
    Public Function DbCSCreateLink(ByRef link As DBALink) As Integer
        Return DbCSCreateLink(link.srcDoc, link.srcField, link.destDoc, link.destField, link.desc)
    End Function
    ''' <summary>
    ''' Deletes link n, passed as the header length with no body. Returns the reply length, -2 for
    ''' permission denied, or -1.
    ''' </summary>
    Public Function DbCSDeleteLink(n As Integer) As Integer

        If n < 0 Then Return -1

        If DbCSStartRequestL(DbCS_A_TAGS_DELETE_LINK, n) < 0 Then
            Return -1
        End If

        If DbCSReceiveMessage(msgID, msgLen) < 0 Then
            Return -1
        End If
        DbCSCloseSocket()
        If msgID = DbCS_A_PERMISSION_DENIED Then Return -2

        Return msgLen

    End Function
    ''' <summary>
    ''' Reads link n. The index goes in the header length, and the second reply's length is the
    ''' record size. The record holds the source name at 0, source field at 128, destination name at
    ''' 132, destination field at 260 and description at 264, with the strings UTF-8 and
    ''' NUL-terminated. Returns 0, -2 for permission denied, or -1.
    ''' </summary>
    Public Function DbCSGetLinkN(n As Integer, ByRef link As DBALink) As Integer
        If DbCSStartRequestL(DbCS_A_TAGS_GET_LINK, n) < 0 Then
            Return -1
        End If
        If DbCSReceiveMessage(msgID, msgLen) < 0 Then
            Return -1
        End If
        If msgID = DbCS_A_PERMISSION_DENIED Then
            DbCSCloseSocket()
            Return -2
        End If
        Dim buf(msgLen) As Byte


        If DbCSGetData(buf, msgLen) Then
            Return -1
        End If
        DbCSCloseSocket()

        link.srcDoc = ByteToUTF8String(buf, 0)
        link.srcField = BitConverter.ToInt32(buf, 128)
        link.destDoc = ByteToUTF8String(buf, 132)
        link.destField = BitConverter.ToInt32(buf, 260)
        link.desc = ByteToUTF8String(buf, 264)


        Return 0
    End Function
#End Region

#Region "DbExportDocumentToCSV"
    ''' <summary>
    ''' Asks the server to export a document to a CSV file. Only the file name and the includeHeader
    ''' value are sent; no file data crosses the connection. The body order is document name, CSV
    ''' name size, CSV name, flag. Returns the reply length on DbCS_ACKNOWLEDGE, -20 for permission
    ''' denied, and -1 otherwise.
    ''' </summary>
    Public Function DbCSExportDocumentToCSV(docName As String, csvName As String, includeHeader As Integer) As Integer
        If docName = "" Or csvName = "" Then Return -1
        If DbCSStartRequestL(DbCS_A_TAGS_EXPORT_DOCUMENT_CSV, Len(docName) + 1) < 0 Then
            Return -1
        End If
        DbCSSendData(docName)
        DbCSSendInt(Len(csvName) + 1)

        DbCSSendData(csvName)
        DbCSSendInt(includeHeader)

        If DbCSReceiveMessage(msgID, msgLen) < 0 Then
            Return -1
        End If
        DbCSCloseSocket()

        If msgID = DbCS_A_PERMISSION_DENIED Then Return -20
        If msgID <> DbCS_ACKNOWLEDGE Then Return -1

        Return msgLen
    End Function

#End Region

#Region "DbImportDocumentFromCSV"

    ''' <summary>
    ''' Import counterpart with the same body layout and return codes, sending useHeader as the
    ''' final value.
    ''' </summary>
    Public Function DbCSImportDocumentFromCSV(docName As String, csvName As String, useHeader As Integer) As Integer

        If docName = "" Or csvName = "" Then Return -1

        If DbCSStartRequestL(DbCS_A_TAGS_IMPORT_DOCUMENT_CSV, Len(docName) + 1) < 0 Then
            Return -1
        End If

        DbCSSendData(docName)
        DbCSSendInt(Len(csvName) + 1)

        DbCSSendData(csvName)
        DbCSSendInt(useHeader)
        If DbCSReceiveMessage(msgID, msgLen) < 0 Then
            Return -1
        End If

        DbCSCloseSocket()

        If msgID = DbCS_A_PERMISSION_DENIED Then Return -20

        If msgID <> DbCS_ACKNOWLEDGE Then Return -1

        Return msgLen
    End Function

#End Region

#Region "Import Export Management Functions"

    ''' <summary>
    ''' Reads a whole file into a new array and reports its size in fileSize. A file that cannot be
    ''' opened gives fileSize -1 and Nothing. The array allocated first is replaced by the one
    ''' ReadBytes returns.
    ''' </summary>
    Public Function ReadFileIntoBuffer(localName As String, ByRef fileSize As Integer) As Byte()
        Dim br As BinaryReader
        Dim fs As FileStream
        Try
            fs = New FileStream(localName, FileMode.Open, FileAccess.Read)
        Catch ex As Exception
            fileSize = -1
            Return Nothing
        End Try

        fileSize = CInt(fs.Length)

        br = New BinaryReader(fs)
        Dim res(fileSize - 1) As Byte
        res = br.ReadBytes(fileSize)
        br.Close()
        fs.Close()
        Return res
    End Function
    ''' <summary>
    ''' Uploads a local file to the server's import/export area under IEName. After the
    ''' acknowledgement, the name and the value 1 are sent and a reply is read; reply ID 5 gives -2.
    ''' Then the seed value, the file length and the file XOR-encrypted with that seed are sent.
    ''' Returns 0 on DbCS_ACKNOWLEDGE and -1 otherwise; empty names and empty or unreadable files
    ''' fail at once.
    ''' </summary>
    Public Function DbCSPutToImportExport(IEName As String, localName As String) As Integer
        If (IEName = "" Or localName = "") Then Return -1
        Dim fileData() As Byte
        Dim fileDataLen As Integer
        fileData = ReadFileIntoBuffer(localName, fileDataLen)
        If fileDataLen < 1 Then Return -1

        If (DbCSStartRequestL(DbCS_A_TAGS_PUT_TO_IE, Len(IEName) + 1) < 0) Then Return -1

        DbCSSendData(IEName)
        DbCSSendInt(1)
        If (DbCSReceiveMessage(msgID, msgLen) < 0) Then Return -1

        If msgID = 5 Then
            DbCSCloseSocket()
            Return -2
        End If

        ' The value sent here is the same one used as the seed for the encryption below.
        DbCSSendInt(&H59)

        CommsEncryptBuffer(fileData, fileDataLen, &H59)

        DbCSSendInt(fileDataLen)
        DbCSSendData(fileData, fileDataLen)
        If (DbCSReceiveMessage(msgID, msgLen) < 0) Then Return -1

        DbCSCloseSocket()

        If msgID <> DbCS_ACKNOWLEDGE Then Return -1

        Return 0

    End Function


    ''' <summary>
    ''' Downloads IEName into localName. On DbCS_ACKNOWLEDGE, the reply length is the data size, and
    ''' the data is decrypted with the same fixed key as the log download and written out. Returns
    ''' the CreateFileFromBuffer result, -2 for permission denied, or -1.
    ''' </summary>
    Public Function DbCSGetFromImportExport(IEName As String, localName As String)
        Dim fileDataLen As Integer
        Dim fileData() As Byte

        If IEName = "" Or localName = "" Then Return -1

        If (DbCSStartRequestL(DbCS_A_TAGS_GET_FROM_IE, Len(IEName) + 1) < 0) Then Return -1

        DbCSSendData(IEName)

        If (DbCSReceiveMessage(msgID, msgLen) < 0) Then
            Return -1
        End If

        If msgID = DbCS_ACKNOWLEDGE Then

            fileDataLen = msgLen

            fileData = Me.DbCSGetFileDataIntoBuffer(fileDataLen, True, &HA791)
            Return CreateFileFromBuffer(localName, fileData, fileDataLen)
        End If
        DbCSCloseSocket()
        If msgID = DbCS_A_PERMISSION_DENIED Then Return (-2)
        Return -1
    End Function

    ''' <summary>
    ''' Deletes an import/export entry. Returns 0 on DbCS_ACKNOWLEDGE, -4 for any other reply, and
    ''' -1 on an empty name or a communication failure.
    ''' </summary>
    Public Function DbCSDeleteImportExport(IEName As String)

        If (IEName = "") Then Return -1

        If (DbCSStartRequestL(DbCS_A_TAGS_DELETE_IE, Len(IEName) + 1)) < 0 Then
            Return -1
        End If

        DbCSSendData(IEName)


        If (DbCSReceiveMessage(msgID, msgLen)) < 0 Then
            Return -1
        End If
        DbCSCloseSocket()

        If (msgID = DbCS_ACKNOWLEDGE) Then Return 0

        Return -4

    End Function
    ''' <summary>
    ''' Lists the import/export area. On DbCS_ACKNOWLEDGE, the reply length is the number of
    ''' length-prefixed strings that follow, each split at commas into name, size and date, and each
    ''' entry is keyed by its name. Empty strings are skipped. On any failure the collection is
    ''' returned as collected so far, which may be empty.
    ''' </summary>
    Public Function DbCSListImportExport() As Collection
        Dim i As Integer
        Dim rec As IEEntry
        Dim res As New Collection

        If DbCSStartRequestL(DbCS_A_TAGS_LIST_IE, 1) < 0 Then
            Return res
        End If
        If (DbCSReceiveMessage(msgID, msgLen) < 0) Then
            Return res
        End If
        If msgID <> DbCS_ACKNOWLEDGE Then
            DbCSCloseSocket()
            Return res
        End If

        For i = 1 To msgLen
            Dim resStr As String
            Dim resArr As String()
            resStr = DbCSGetString()

            If resStr <> "" Then
                resArr = resStr.Split(","c)
                rec.name = resArr(0)
                rec.size = CInt(resArr(1))
                rec.fdate = resArr(2)
                res.Add(rec, rec.name)
            End If
        Next
        DbCSCloseSocket()
        Return res
    End Function

#End Region

    ''' <summary>
    ''' Returns the server's environment name. Servers below version 289 get "*LIVE*" without a
    ''' request, and so does any exception, after it is shown. Request 6007 is sent without waiting
    ''' for an acknowledgement, and the answer is read directly as a length-prefixed string, cut at
    ''' the first carriage return or line feed. A failed start returns an empty string.
    ''' </summary>
    Public Function DbCSGetServerEnv() As String
        Dim name As String
        Try
            If serverVer < 289 Then
                Return "*LIVE*"
            End If
            If DbCSStartRequest(6007, 1) < 0 Then
                Return ""
            End If
            name = DbCSGetString()
            If name.IndexOf(Chr(13)) >= 0 Then name = name.Substring(0, name.IndexOf(Chr(13)))
            If name.IndexOf(Chr(10)) >= 0 Then name = name.Substring(0, name.IndexOf(Chr(10)))
            DbCSCloseSocket()
            Return name
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        Return "*LIVE*"

    End Function

    Public Function GetServerVer() As Integer
        Return serverVer
    End Function

    Public Function GetServerName() As String
        Return serverName
    End Function

    Public Function GetServerPort() As Integer
        Return serverPort
    End Function


    ''' <summary>
    ''' Converts a type given as a number or a name into a BLOB type. A numeric string above zero is
    ''' returned as is, so "17" gives 17. Otherwise the name is matched without regard to case, with
    ''' or without a leading dot, so Path.GetExtension output such as ".pdf" works. Unknown names,
    ''' "0" and empty text give 0.
    ''' </summary>
    Public Function GetBLOBTypeFromString(typeName As String) As UInt32
        Dim i As UInt32
        Try
            i = UInt32.Parse(typeName)
            If i > 0 Then Return i

        Catch ex As Exception
            i = 0
        End Try


        typeName = typeName.ToUpper

        If typeName.Equals("PCL") Then Return DBA_BT.BT_PCL
        If typeName.Equals("TIF") Then Return DBA_BT.BT_TIF
        If typeName.Equals("DL") Then Return DBA_BT.BT_DL
        If typeName.Equals("TXT") Then Return DBA_BT.BT_TEXT
        If typeName.Equals("TEXT") Then Return DBA_BT.BT_TEXT
        If typeName.Equals("FL") Then Return DBA_BT.BT_FL
        If typeName.Equals("FAX") Then Return DBA_BT.BT_FAX
        If typeName.Equals("PDF") Then Return DBA_BT.BT_PDF
        If typeName.Equals("HTML") Then Return DBA_BT.BT_HTML
        If typeName.Equals("XML") Then Return DBA_BT.BT_XML
        If typeName.Equals("JPG") Then Return DBA_BT.BT_JPG
        If typeName.Equals("JL") Then Return DBA_BT.BT_JL
        If typeName.Equals("CPCL") Then Return DBA_BT.BT_CPCL

        If typeName.Equals(".PCL") Then Return DBA_BT.BT_PCL
        If typeName.Equals(".TIF") Then Return DBA_BT.BT_TIF
        If typeName.Equals(".DL") Then Return DBA_BT.BT_DL
        If typeName.Equals(".TXT") Then Return DBA_BT.BT_TEXT
        If typeName.Equals(".TEXT") Then Return DBA_BT.BT_TEXT
        If typeName.Equals(".FL") Then Return DBA_BT.BT_FL
        If typeName.Equals(".FAX") Then Return DBA_BT.BT_FAX
        If typeName.Equals(".PDF") Then Return DBA_BT.BT_PDF
        If typeName.Equals(".HTML") Then Return DBA_BT.BT_HTML
        If typeName.Equals(".XML") Then Return DBA_BT.BT_XML
        If typeName.Equals(".JPG") Then Return DBA_BT.BT_JPG
        If typeName.Equals(".JL") Then Return DBA_BT.BT_JL
        If typeName.Equals(".CPCL") Then Return DBA_BT.BT_CPCL

        Return 0
    End Function

    ''' <summary>
    ''' Copies a whole file into buf at offset and returns the number of bytes copied. Returns -1
    ''' when the file cannot be read or does not fit in buf from offset.
    ''' </summary>
    Public Function QReadFileIntoBuffer(localName As String, ByRef buf() As Byte, offset As Integer) As Integer
        Try
            Dim newbuf As Byte() = File.ReadAllBytes(localName)

            System.Buffer.BlockCopy(newbuf, 0, buf, offset, newbuf.Length)
            Dim bytesRead As Integer

            bytesRead = newbuf.Length
            newbuf = Nothing
            Return bytesRead
        Catch ex As Exception
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Adds one archive entry in a single message: a tag file, optional BLOB files or a BLOB
    ''' handle, an optional full-text file and an optional source name. It checks the session and
    ''' sizes everything first, then builds the buffer in order: header flags, optional page and
    ''' document counts, padded source, content flags, a fixed seed value, the BLOB descriptor, the
    ''' FTS and tag sizes, and finally each file's bytes. The buffer is sent after the
    ''' acknowledgement. Errors set failReason and return -1; success returns the reply length
    ''' (servers from version 264) or 0.
    ''' </summary>
    Public Function DbCSUniversalAddDocument(tagFileName As String, ByRef BLOBFileNames As String(), _
                                            BLOBCount As Integer, FTSFileName As String, _
                                            BLOBType As UInt32, BLOBAsHandle As Boolean, _
                                            source As String, pgCount As Integer, docCount As Integer, disableServerDef As Integer, _
                                            ByRef failReason As String) As Integer
        Dim tagSize As Integer, location As Integer, i As Integer, blobtotSize As Integer
        Dim BLOBSizes(1000) As Integer, FTSFileSize As Integer, iFlags As Integer, buf() As Byte

        If curCon Is Nothing Or connectionUID = 0 Then
            failReason = "Not connected"
            Return -1
        End If
        ' Servers below 272 are not sent the source name, and servers below 274 are not sent page
        ' and document counts. Clearing the values here removes those parts from both the size
        ' calculation and the layout.
        If serverVer < 272 Then
            source = ""
        End If
        If serverVer < 274 Then
            pgCount = 0
            docCount = 0
        End If
        ' Any nonzero value becomes the 8 bit of the header flags.
        If disableServerDef Then
            disableServerDef = 8
        End If

        If BLOBCount > 1000 Then
            failReason = "Too many BLOBs passed, max is " + CStr(1000)
            Return -1
        End If
        Dim msgInfo As Integer = 0
        ' A single BLOB is sent either as a handle value in place of a size or as a file, and
        ' several BLOBs are always sent as files. A BLOBCount of 0 sets neither flag, leaving only
        ' tag and FTS data.
        If BLOBCount = 1 Then
            If BLOBAsHandle Then
                BLOBSizes(0) = BLOBCount
                BLOBCount = 1
                msgInfo = msgInfo + DBA_UAD.UAD_BLOB_AS_HANDLE
            Else
                Try
                    BLOBSizes(0) = CInt(My.Computer.FileSystem.GetFileInfo(BLOBFileNames(0)).Length)
                Catch ex As Exception
                    failReason = "Error getting file size of BLOB " + BLOBFileNames(0)
                    Return -1
                End Try
                msgInfo = msgInfo + DBA_UAD.UAD_BLOB_AS_FILES
            End If

        ElseIf BLOBCount > 1 Then
            msgInfo = msgInfo + DBA_UAD.UAD_BLOB_AS_FILES
            For i = 0 To BLOBCount - 1
                Try
                    BLOBSizes(i) = CInt(My.Computer.FileSystem.GetFileInfo(BLOBFileNames(i)).Length)
                Catch ex As Exception
                    failReason = "Error getting file size of BLOB " + BLOBFileNames(i)
                    Return -1
                End Try
            Next

        End If

        ' Calc expected size of message.
        location = 0
        ' The total size is counted up front: the file bytes, 4 bytes per BLOB size plus 8 for
        ' count and type, 4 for each of the FTS and tag sizes, and 12 for header flags, content
        ' flags and seed. One 1000-byte BLOB with a 200-byte tag file gives 1000 + 200 + 12 + 4 +
        ' 12 = 1228 bytes.
        If (msgInfo And DBA_UAD.UAD_BLOB_AS_FILES) > 0 Then
            For i = 0 To BLOBCount - 1
                If BLOBSizes(i) < 1 Then
                    failReason = "0 byte file, or error getting file size of BLOB " + BLOBFileNames(i)
                    Return -1
                End If
                location = location + BLOBSizes(i)
            Next
        End If
        ' An FTS file name that does not exist is dropped rather than reported as an error.
        If Not String.IsNullOrEmpty(FTSFileName) And Not File.Exists(FTSFileName) Then
            FTSFileName = ""
        End If

        If (Not String.IsNullOrEmpty(FTSFileName)) Then
            msgInfo = msgInfo + DBA_UAD.UAD_FTS_AS_FILE
        End If
        If (Not String.IsNullOrEmpty(tagFileName)) Then
            msgInfo = msgInfo + DBA_UAD.UAD_HAS_TAG_FILE
        End If
        If (msgInfo And DBA_UAD.UAD_HAS_TAG_FILE) > 0 Then
            Try
                tagSize = CInt(My.Computer.FileSystem.GetFileInfo(tagFileName).Length)
            Catch ex As Exception
                failReason = "0 byte file or error getting file size of tag file " + tagFileName
                Return -1
            End Try
            location = location + tagSize

        End If

        If (msgInfo And DBA_UAD.UAD_FTS_AS_FILE) > 0 Then

            Try
                FTSFileSize = CInt(My.Computer.FileSystem.GetFileInfo(FTSFileName).Length)
            Catch ex As Exception
                failReason = "0 byte file or error getting file size of FTS file " + FTSFileName
                Return -1
            End Try
            location = location + FTSFileSize

        End If
        If (msgInfo And DBA_UAD.UAD_BLOB_AS_FILES) > 0 Or (msgInfo And DBA_UAD.UAD_BLOB_AS_HANDLE) > 0 Then

            location = location + 4 * BLOBCount + 8

        End If
        If ((msgInfo And DBA_UAD.UAD_FTS_AS_FILE) > 0) Then
            location = location + 4
        End If
        If ((msgInfo And DBA_UAD.UAD_HAS_TAG_FILE) > 0) Then
            location = location + 4
        End If
        ' Zero means no BLOB, FTS or tag data was requested, so there is nothing to send.
        If location = 0 Then
            failReason = "Nothing to add for this entry"
            Return -1
        End If
        location = location + 12
        Dim len As Integer
        Dim headerFlags As Integer = 0, sz As Integer = 0
        If (Not String.IsNullOrEmpty(source)) Then
            ' The source takes its length plus NUL, rounded down to a multiple of 4, plus 4 more
            ' bytes: "ABC" (4) and "ABCDEF" (7) both take 8 bytes. A 4-byte length is written in
            ' front of it.
            len = source.Length + 1
            sz = len And 3
            len = len + 4 - sz
            location = location + 4 + len

        End If


        If (pgCount > 0 And docCount > 0) Then

            location = location + 8

        End If
        Try
            ' The buffer has one spare element. Only location bytes are sent later, so when a
            ' handle-only BLOB writes 4 of its 12 reserved descriptor bytes, the unused space is
            ' never sent.
            ReDim buf(location)
        Catch ex As Exception
            failReason = "Error allocating " + CStr(location) + " bytes for buffer"
            Return -1
        End Try
        ' The header flags are 1 without a source or 2 with one, plus 4 when page and document
        ' counts follow, plus 8 when the server definition is disabled.
        If (String.IsNullOrEmpty(source)) Then
            headerFlags = 1
        Else
            headerFlags = 2
        End If
        location = 0

        If pgCount > 0 And docCount > 0 Then
            headerFlags = headerFlags + 4
        End If
        headerFlags = headerFlags + disableServerDef
        System.Buffer.BlockCopy(BitConverter.GetBytes(headerFlags), 0, buf, location, 4)
        location = location + 4
        If pgCount > 0 And docCount > 0 Then
            System.Buffer.BlockCopy(BitConverter.GetBytes(pgCount), 0, buf, location, 4)
            location = location + 4
            System.Buffer.BlockCopy(BitConverter.GetBytes(docCount), 0, buf, location, 4)
            location = location + 4
        End If
        If (Not String.IsNullOrEmpty(source)) Then


            System.Buffer.BlockCopy(BitConverter.GetBytes(len), 0, buf, location, 4)

            location = location + 4

            System.Text.Encoding.UTF8.GetBytes(source).CopyTo(buf, location)
            location = location + len

        End If
        System.Buffer.BlockCopy(BitConverter.GetBytes(msgInfo), 0, buf, location, 4)

        location = location + 4

        ' This value is written into the message and reused as the encryption seed for every file
        ' below.
        iFlags = &H63

        System.Buffer.BlockCopy(BitConverter.GetBytes(iFlags), 0, buf, location, 4)
        location = location + 4

        If (msgInfo And DBA_UAD.UAD_BLOB_AS_FILES) > 0 Then

            System.Buffer.BlockCopy(BitConverter.GetBytes(BLOBCount), 0, buf, location, 4)
            location = location + 4
            System.Buffer.BlockCopy(BitConverter.GetBytes(BLOBType), 0, buf, location, 4)
            location = location + 4

            For i = 0 To BLOBCount - 1
                System.Buffer.BlockCopy(BitConverter.GetBytes(BLOBSizes(i)), 0, buf, location, 4)
                location = location + 4
            Next
        ElseIf (msgInfo And DBA_UAD.UAD_BLOB_AS_HANDLE) Then
            System.Buffer.BlockCopy(BitConverter.GetBytes(BLOBSizes(0)), 0, buf, location, 4)
            location = location + 4
        End If

        If (msgInfo And DBA_UAD.UAD_FTS_AS_FILE) > 0 Then
            System.Buffer.BlockCopy(BitConverter.GetBytes(FTSFileSize), 0, buf, location, 4)
            location = location + 4

        End If
        If (msgInfo And DBA_UAD.UAD_HAS_TAG_FILE) > 0 Then
            System.Buffer.BlockCopy(BitConverter.GetBytes(tagSize), 0, buf, location, 4)
            location = location + 4

        End If
        If (msgInfo And DBA_UAD.UAD_BLOB_AS_FILES) > 0 Then
            For i = 0 To BLOBCount - 1
                If QReadFileIntoBuffer(BLOBFileNames(i), buf, location) <> BLOBSizes(i) Then
                    failReason = "File read into buffer not match size expected for BLOB " + BLOBFileNames(i)
                    Return -1
                End If

                ' Each file is encrypted in place right after it is read, with the keystream
                ' restarting from the seed for each file.
                CommsEncryptBuffer(buf, location, BLOBSizes(i), CType(iFlags, UInt32))

                location = location + BLOBSizes(i)
            Next
        End If

        If (msgInfo And DBA_UAD.UAD_FTS_AS_FILE) > 0 Then
            If QReadFileIntoBuffer(FTSFileName, buf, location) <> FTSFileSize Then
                failReason = "File read into buffer not match size expected for FTS file " + FTSFileName
                Return -1

            End If

            CommsEncryptBuffer(buf, location, FTSFileSize, CType(iFlags, UInt32))

            location = location + FTSFileSize

        End If

        If (msgInfo And DBA_UAD.UAD_HAS_TAG_FILE) > 0 Then
            If QReadFileIntoBuffer(tagFileName, buf, location) <> tagSize Then
                failReason = "File read into buffer not match size expected for tag file " + tagFileName
                Return -1
            End If
            CommsEncryptBuffer(buf, location, tagSize, CType(iFlags, UInt32))

            location = location + tagSize
        End If
        ' Start, send buf, receive
        Dim res As Integer
        ' The request starts only after the whole buffer is built, so a file error never leaves a
        ' half-sent message.
        res = DbCSStartRequestL(DbCS_A_TAGS_UNIVERSAL_ADD_DOCUMENT, 1)
        If res <> 0 Then
            failReason = "Error sending command to server"
            Return -1
        End If


        If DbCSSendData(buf, location) <> 0 Then
            failReason = "Error sending data to server"
            Return -1

        End If
        If DbCSReceiveMessage(msgID, msgLen) <> 0 Then
            failReason = "Error getting result from server"
            Return -1
        End If

        ' IMPORT RESULT = msgLen
        DbCSCloseSocket()
        If msgID <> DbCS_ACKNOWLEDGE Then
            failReason = "Server returned error " + CStr(msgLen)
            Return -1
        End If
        If serverVer >= 264 Then Return msgLen

        Return 0
    End Function

    ''' <summary>
    ''' Adds one entry from a tag file and one BLOB file whose type comes from its extension, with
    ''' no FTS file, source or counts. Fails with a reason when either name is empty or the
    ''' extension maps to no type; otherwise returns the result of DbCSUniversalAddDocument.
    ''' </summary>
    Public Function SimpleAddDocument(tagFileName As String, BLOBFileName As String, ByRef failReason As String) As Integer
        If failReason Is Nothing Then failReason = ""
        If String.IsNullOrEmpty(tagFileName) Then
            failReason = "No tag file specified"
            Return -1
        End If
        If String.IsNullOrEmpty(BLOBFileName) Then
            failReason = "No BLOB file specified"
            Return -1
        End If
        Dim BLOBType As UInt32 = GetBLOBTypeFromString(Path.GetExtension(BLOBFileName))
        If BLOBType = 0 Then
            failReason = "Unknown BLOB type for this file"
            Return -1
        End If
        Dim fns(1) As String
        fns(0) = BLOBFileName
        Return DbCSUniversalAddDocument(tagFileName, fns, 1, "", BLOBType, False, "", 0, 0, 0, failReason)

    End Function

End Class
