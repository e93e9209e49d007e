''' <summary>
''' Declares integer code sets and plain data structures with no behavior of their own, for other
''' code to hold and compare. DBA_BT, DBA_FT and DBA_ID are plain enumerations whose members all
''' have distinct values. DBA_DF, DBA_FieldFlags and DBA_UAD use single-bit powers of two, so
''' several can be combined with Or and tested with And. DBA_ID numbers its members in blocks that
''' each start at an explicit base, and unlisted members count up by one from it. The structures are
''' value types, so assigning one copies its fields, but an array field such as documents() still
''' refers to the same array.
''' </summary>
Public Enum DBA_BT As Integer
    ''' <summary>
    ''' Zero is the default for any Integer-backed enum, so an unassigned DBA_BT variable reads as
    ''' BT_UNKNOWN.
    ''' </summary>
    BT_UNKNOWN = 0
    BT_PCL = 1
    BT_TIF = 2
    BT_TEXT = 3
    BT_FAX = 4
    BT_PCX = 5
    BT_TF3_192 = 6
    BT_TF4 = 7
    BT_PDF = 8
    BT_HTML = 9
    BT_XML = 10
    BT_JPG = 11

    BT_CPCL = 12
    ''' <summary>
    ''' After BT_AUDIT the codes jump to 255 through 257. BT_CONTAINER below is the Integer sign
    ''' bit, since &amp;H80000000 is -2147483648. OR-ing it in makes the value negative: BT_PDF Or
    ''' BT_CONTAINER is &amp;H80000008, and And Not BT_CONTAINER gives 8 back.
    ''' </summary>
    BT_AUDIT = 13

    ''edit list
    BT_DL = 255
    ''field links
    BT_FL = 256
    ''and join links
    BT_JL = 257
    ''container type, can be ORd with any of the above
    BT_CONTAINER = &H80000000
End Enum

''' <summary>
''' Each member is a separate bit, so values combine with Or. For example, AUDIT_ADD Or AUDIT_UPDATE
''' is 80, and (flags And AUDIT_DELETE) &lt;&gt; 0 tests a single bit. There is no Flags attribute,
''' so ToString on a combined value returns the number rather than member names.
''' </summary>
Public Enum DBA_DF As Integer
    SYSTEM = 1
    HIDDEN = 2
    VERIFY = 4
    NO_DBFORM_ON_ADD = 8
    AUDIT_ADD = 16
    AUDIT_DELETE = 32
    AUDIT_UPDATE = 64
    PARENT = 128
    CHILD = 256
    AUTO_CREATE_CHILD = 512
End Enum

''' <summary>
''' The values 0 to 15 each name one field type and are not bits, so compare them with = rather than
''' And.
''' </summary>
Public Enum DBA_FT As Integer
    FT_UNKNOWN = 0
    FT_INTEGER = 1
    FT_INT32 = 2
    FT_INT16 = 3
    FT_INT8 = 4
    FT_BYTE = 5
    FT_WORD = 6
    FT_DWORD = 7
    FT_FLOATING_POINT = 8
    FT_STRING = 9
    'string formatted dates
    FT_DATE = 10
    'string formatted times
    FT_TIME = 11
    'treated as a string with \0 embedded
    FT_BLOB = 12

    FT_CURRENCY = 13
    FT_ASCII = 14
    FT_UTF8 = 15

End Enum

''' <summary>
''' With no As clause the underlying type is still Integer. The four FF_RATING_ members are separate
''' bits from 16 to 128, so more than one can be set at once, as in FF_RATING_1 Or FF_RATING_3,
''' which is 80.
''' </summary>
Public Enum DBA_FieldFlags
    FF_SYSTEM = 1
    FF_HIDDEN = 2
    FF_REQUIRED = 4
    FF_USE_MINMAX = 8
    FF_RATING_1 = 16
    FF_RATING_2 = 32
    FF_RATING_3 = 64
    FF_RATING_4 = 128
    FF_CHILD = 256
End Enum

''' <summary>
''' These are single-bit values from 1 to 16 that combine with Or, so a mask holding all five is 31.
''' </summary>
Public Enum DBA_UAD As Integer
    UAD_HAS_TAG_FILE = 1
    UAD_BLOB_AS_FILES = 2
    UAD_BLOB_AS_HANDLE = 4
    UAD_FTS_AS_FILE = 8
    UAD_FTS_AS_HANDLE = 16
End Enum

''' <summary>
''' A member without an explicit value takes the previous value plus one, so DbCS_LOGOFF is 1002 and
''' DbCS_SID_LOGON is 1003. Inserting or removing a member inside a block shifts every later code in
''' that block and changes any value already stored or compared.
''' </summary>
Public Enum DBA_ID As Integer
    DbCS_CONNECT = 1
    DbCS_LOGON = 1001
    DbCS_LOGOFF
    DbCS_SID_LOGON

    ''' <summary>
    ''' This block runs from 3000 to 3092 and ends at DbCS_A_TAGS_REORDER_DOCUMENTS.
    ''' </summary>
    DbCS_A_TAGS_NUM_DOCUMENT_TYPES = 3000
    DbCS_A_TAGS_GET_DOCUMENT_N
    DbCS_A_TAGS_CREATE_SEARCH
    DbCS_A_TAGS_END_SEARCH
    DbCS_A_TAGS_NUM_SEARCH_ROWS
    DbCS_A_TAGS_GET_SEARCH_ROWS
    DbCS_A_TAGS_ADD_DOCUMENT
    DbCS_A_TAGS_FIND_TABLE_NO
    DbCS_A_TAGS_UPDATE_ACCESS_LEVELS
    DbCS_A_TAGS_UNLOCK_ACCESS_LEVELS
    DbCS_A_TAGS_OPEN_ACCESS_LEVELS
    DbCS_A_TAGS_GET_DOCUMENT_POSITION
    DbCS_A_TAGS_UPDATE_USER_TABLE
    DbCS_A_TAGS_UNLOCK_USER_TABLE
    DbCS_A_TAGS_OPEN_USER_TABLE
    DbCS_A_TAGS_GET_DOC_PERMS
    DbCS_A_TAGS_KICK_USERS
    DbCS_A_TAGS_LOCK_DOCUMENT
    DbCS_A_TAGS_UNLOCK_DOCUMENT
    DbCS_A_TAGS_IS_DOCUMENT_LOCKED
    DbCS_A_TAGS_CREATE_DOCUMENT
    DbCS_A_TAGS_EMPTY_DOCUMENT
    DbCS_A_TAGS_IS_DOCUMENT_EMPTY
    DbCS_A_TAGS_DELETE_DOCUMENT
    DbCS_A_TAGS_SET_DOC_DISPLAY_NAME
    DbCS_A_TAGS_SET_FIELD_DISPLAY_NAME
    DbCS_A_TAGS_UPDATE_DOCUMENT
    DbCS_A_TAGS_LOCK_ARCHIVE
    DbCS_A_TAGS_UNLOCK_ARCHIVE
    DbCS_A_TAGS_INITIALISE_ARCHIVE
    DbCS_A_TAGS_SET_DOCUMENT_FLAGS
    DbCS_A_TAGS_SET_FIELD_FLAGS
    DbCS_A_TAGS_CREATE_LINK
    DbCS_A_TAGS_DELETE_LINK
    DbCS_A_TAGS_GET_NUM_LINKS
    DbCS_A_TAGS_GET_LINK
    DbCS_A_TAGS_LOOKUP
    DbCS_A_TAGS_DELETE_ROW
    DbCS_A_TAGS_MODIFY_ROW
    DbCS_A_TAGS_DELETE_SEARCH_ROW
    DbCS_A_TAGS_IMPORT_DOCUMENT_CSV
    DbCS_A_TAGS_EXPORT_DOCUMENT_CSV
    DbCS_A_TAGS_ADD_ANNOTATION
    DbCS_A_TAGS_FIND_ANNOTATIONS
    DbCS_A_TAGS_PUT_TO_IE
    DbCS_A_TAGS_GET_FROM_IE
    DbCS_A_TAGS_LIST_IE
    DbCS_A_TAGS_DELETE_IE
    DbCS_A_TAGS_GET_LOG
    DbCS_A_TAGS_GET_DOC_PROPERTIES
    DbCS_A_TAGS_GET_DOC_EXTENSIONS
    DbCS_A_TAGS_UPDATE_DOCUMENT_EX
    DbCS_A_TAGS_VALIDATE
    DbCS_A_TAGS_GET_DOC_EXTENSION_N
    DbCS_A_TAGS_SET_FIELD_COMMENT
    DbCS_A_TAGS_CREATE_HIVE
    DbCS_A_TAGS_FREE_HIVE
    DbCS_A_TAGS_ADD_SEARCH_TO_HIVE
    DbCS_A_TAGS_GET_HIVE_DETAILS
    DbCS_A_TAGS_PERFORM_HIVE
    DbCS_A_TAGS_PERFORM_HIVE_TO
    DbCS_A_TAGS_FAST_ADD_DOCUMENT
    DbCS_A_TAGS_UNIVERSAL_ADD_DOCUMENT
    DbCS_A_TAGS_CREATE_FTS_SEARCH
    DbCS_A_TAGS_CREATE_UPDATE_SEARCH
    DbCS_A_TAGS_CREATE_SEARCH2
    DbCS_A_TAGS_CREATE_COMPACT_SEARCH
    DbCS_A_TAGS_CREATE_COMPACT_SEARCH2
    DbCS_A_TAGS_UPDATE_FTS
    DbCS_A_TAGS_CREATE_COMPOUND_SEARCH
    DbCS_A_TAGS_FIX_UNINDEXED_FTS
    DbCS_A_TAGS_BUILD_MISSING_FTS
    DbCS_A_TAGS_GET_FTS_FILE
    DbCS_A_TAGS_BUILD_FTS_WC_FILE
    DbCS_A_TAGS_DEFRAG_FTS_CHAIN
    DbCS_A_TAGS_ADD_FTS_WORD
    DbCS_A_TAGS_DELETE_FTS_WORD
    DbCS_A_TAGS_UPDATE_PASSWORD
    DbCS_A_TAGS_FE_LOG_MESSAGE
    DbCS_A_TAGS_FE_GET_ENTRIES
    DbCS_A_TAGS_FE_GET_MESSAGES
    DbCS_A_TAGS_FE_PROCESS_ENTRY
    DbCS_A_TAGS_FE_GET_FEUID_TAGS
    DbCS_A_TAGS_FE_LOCK_ENTRY
    DbCS_A_TAGS_FE_UNLOCK_ENTRY
    DbCS_A_TAGS_FE_DELETE_ENTRY
    DbCS_A_TAGS_FE_DELETE_MESSAGES
    DbCS_A_TAGS_FE_TABLE_STATS
    DbCS_A_TAGS_FE_COMPACT_TABLE
    DbCS_A_TAGS_HAS_SERVER_DEF
    DbCS_A_TAGS_LOG_AUDIT_MSG
    DbCS_A_TAGS_WHO_AM_I
    DbCS_A_TAGS_REORDER_DOCUMENTS

    ''' <summary>
    ''' This block runs from 4000 to 4022 and ends at DbCS_A_BLOB_UPDATE_MIME_TYPE.
    ''' </summary>
    DbCS_A_BLOB_ADD_BLOB = 4000
    DbCS_A_BLOB_GET_BLOB
    DbCS_A_BLOB_GET_PAGE
    DbCS_A_BLOB_CONVERT
    DbCS_A_BLOB_FAX
    DbCS_A_BLOB_EMAIL
    DbCS_A_BLOB_CREATE_CONTAINER
    DbCS_A_BLOB_UNPACK_DL_CONTAINER
    DbCS_A_BLOB_GET_TYPE
    DbCS_A_BLOB_GET_CONTAINER_ENTRY_HANDLE
    DbCS_A_BLOB_GET_CONTAINER_ENTRY
    DbCS_A_BLOB_GET_CONTAINER_ENTRY_COUNT
    DbCS_A_BLOB_GET_CONVERTED_PAGE
    DbCS_A_BLOB_ADV_FAX
    DbCS_A_BLOB_REQUEST_SLOT
    DbCS_A_BLOB_UPDATE_SLOT
    DbCS_A_BLOB_MULTIPLE_EMAIL
    DbCS_A_BLOB_MULTIPLE_FAX
    DbCS_A_BLOB_ADD_MIME_TYPE
    DbCS_A_BLOB_HIDE_MIME_TYPE
    DbCS_A_BLOB_GET_TYPE_FROM_NAME
    DbCS_A_BLOB_GET_MIME_ARRAY
    DbCS_A_BLOB_UPDATE_MIME_TYPE

    ''' <summary>
    ''' Only two codes follow this base, 5000 and 5001.
    ''' </summary>
    DbCS_A_XFORM_TRANSFORM = 5000
    DbCS_A_XFORM_GET_CONVERTED_PAGE

    ''' <summary>
    ''' This block runs from 8000 to 8058 and ends at DbCS_AUTH_UPDATE_SEARCH_DATA.
    ''' </summary>
    DbCS_AUTH_ADD_ENTRY = 8000
    DbCS_AUTH_GET_CURRENT_AUTHS
    DbCS_AUTH_SET_ENTRY_STATE
    DbCS_AUTH_PURGE_ENTRIES
    DbCS_AUTH_REMINDER_ENTRY
    DbCS_AUTH_SET_DEADLINE
    DbCS_AUTH_READ_STATEMAP
    DbCS_AUTH_WRITE_STATEMAP
    DbCS_AUTH_GET_ENTRY_HISTORY
    DbCS_AUTH_STORE_EMAIL
    DbCS_AUTH_GET_HISTORY_DATED
    DbCS_AUTH_SET_ENTRY_ROUTE
    DbCS_AUTH_EXPORT_ROUTES
    DbCS_AUTH_IMPORT_ROUTES
    DbCS_AUTH_DELETE_ENTRY
    DbCS_AUTH_SET_ENTRY_STATE_V
    DbCS_AUTH_INITIALISE
    DbCS_AUTH_GET_USERLIST
    DbCS_AUTH_ADD_USER
    DbCS_AUTH_DELETE_USER
    DbCS_AUTH_UPDATE_USER
    DbCS_AUTH_IS_ADMINISTRATOR
    DbCS_AUTH_SET_USER_DATA
    DbCS_AUTH_SET_COMMENT
    DbCS_AUTH_EMAIL_ADMIN
    DbCS_AUTH_CLEAR_COMPLETED
    DbCS_AUTH_GET_LOG
    DbCS_AUTH_GET_RECENT_LOG
    DbCS_AUTH_GET_HOMEDIR_FILE
    DbCS_AUTH_PUT_HOMEDIR_FILE
    DbCS_AUTH_GET_SERVER_INFO
    DbCS_AUTH_LOG_MESSAGE
    DbCS_AUTH_GET_RULES_FILE
    DbCS_AUTH_PUT_RULES_FILE
    DbCS_AUTH_SET_PASSWORD
    DbCS_AUTH_SET_OTHER
    DbCS_AUTH_SET_USER_OTHER_DATA
    DbCS_AUTH_GET_RULES_FILE_TIME
    DbCS_AUTH_GET_COMPRESSED_CURRENT_AUTHS
    DbCS_AUTH_GET_COMPRESSED_RULES_FILE
    DbCS_AUTH_IS_ROUTE_ON_SERVER
    DbCS_AUTH_GET_CURRENT_USER_LEVEL
    DbCS_AUTH_GET_DEFAULT_USER_DATA_NAMES
    DbCS_AUTH_GET_USER_PREFS
    DbCS_AUTH_SET_USER_PREFS
    DbCS_AUTH_GET_UPC_DATA
    DbCS_AUTH_SET_MIN_USER_LOGON_LEVEL
    DbCS_AUTH_SET_ALL_USER_DATA
    DbCS_AUTH_SET_GRID_DATA
    DbCS_AUTH_GET_GRID_DATA
    DbCS_AUTH_WIN_LOGON
    DbCS_AUTH_GET_ARCHIVE_LOGON_DETAILS
    DbCS_AUTH_ACTION_VALIDATE_UD
    DbCS_AUTH_GET_CONFIG_DATA
    DbCS_AUTH_GET_LOGO
    DbCS_AUTH_GET_COMBO_LOOKUP
    DbCS_AUTH_GET_PW_SECURITY_LEVEL
    DbCS_AUTH_INC_GREEN_VALUES
    DbCS_AUTH_UPDATE_SEARCH_DATA

    ''' <summary>
    ''' This block has two numbered runs. The first seven members take 6500 to 6506. Then 6600
    ''' restarts the count, so DbCS_L_KICK_USERS ends at 6680. Listing it after the 8000 block does
    ''' not affect these values.
    ''' </summary>
    DbCS_L_GET_USER_COUNT = 6500
    DbCS_L_GET_USER_N
    DbCS_L_GET_ALL_USERS
    DbCS_L_GET_NAMED_USER
    DbCS_L_ADD_USER
    DbCS_L_UPDATE_USER
    DbCS_L_DELETE_USER
    DbCS_L_GET_APP_SETTINGS = 6600
    DbCS_L_GET_APP_PERMS
    DbCS_L_GET_SETTING
    DbCS_L_GET_PERM
    DbCS_L_SET_SETTING
    DbCS_L_SET_PERM
    DbCS_L_GET_NODE_ID
    DbCS_L_GET_GROUP_COUNT
    DbCS_L_GET_GROUP_N
    DbCS_L_GET_ALL_GROUPS
    DbCS_L_GET_NAMED_GROUP
    DbCS_L_ADD_GROUP
    DbCS_L_UPDATE_GROUP
    DbCS_L_DELETE_GROUP
    DbCS_L_GET_ENV_LIST
    DbCS_L_ADD_ENV
    DbCS_L_ADD_APP
    DbCS_L_GET_APP
    DbCS_L_GET_APP_NAMES_FOR_ENV
    DbCS_L_SET_PARAM_VALUE_FROM_STRING
    DbCS_L_GET_PARAM_NODE
    DbCS_L_DELETE_SETTING
    DbCS_L_GET_PARAM_TREE
    DbCS_L_DELETE_APP
    DbCS_L_DELETE_ENV
    DbCS_L_SET_CUR_USER_FIELD
    DbCS_L_GET_CUR_USER_FIELD
    DbCS_L_GET_SERVER_INFO
    DbCS_L_GET_SERVER_VER
    DbCS_L_GET_CUR_USER_DETAILS
    DbCS_L_SET_CUR_USER_PASSWORD
    DbCS_L_INC_GREEN_VALUE
    DbCS_L_SET_GREEN_VALUE
    DbCS_L_GET_GREEN_DATA
    DbCS_L_INIT_GREEN_DATA
    DbCS_L_RESET_GREEN_ADHOC
    DbCS_L_GET_USERNAME_FROM_SIDSTR
    DbCS_L_GET_USER_APP_XML
    DbCS_L_GET_USER_APP_SETTING
    DbCS_L_SET_USER_APP_XML
    DbCS_L_ADD_USER_ENV
    DbCS_L_DELETE_USER_ENV
    DbCS_L_SET_APP_SCHEMA
    DbCS_L_GET_APP_SCHEMA
    DbCS_L_GET_SCHEMA_LIST
    DbCS_L_GET_MASTER_ENV_XML
    DbCS_L_GET_APP_XML
    DbCS_L_SET_APP_XML
    DbCS_L_GET_USERS_XML
    DbCS_L_GET_USER_XML
    DbCS_L_SET_USER_DETAILS
    DbCS_L_SET_USER_OPTIONS
    DbCS_L_SET_USER_XML
    DbCS_L_IMPORT_APP_SCHEMA
    DbCS_L_SET_USER_PASSWORD
    DbCS_L_SET_USERS_XML
    DbCS_L_GET_ENV_DESC
    DbCS_L_SET_ENV_DESC
    DbCS_L_GET_CAL_XML
    DbCS_L_SET_USER_CAL_COUNT
    DbCS_L_GET_APP_USERS_XML
    DbCS_L_SET_USER_APP_SETTING
    DbCS_L_LOGOFF_OTHER
    DbCS_L_GET_PW_RULES
    DbCS_L_SET_USER_APP_BRANCH_XML
    DbCS_L_SET_PW_RULES
    DbCS_L_GET_CU_DEFAULT_ENV
    DbCS_L_SET_CU_DEFAULT_ENV
    DbCS_L_GET_CU_DEFAULT_LANG
    DbCS_L_SET_CU_DEFAULT_LANG
    DbCS_L_GET_CU_FIELD_EX
    DbCS_L_GET_SID_ENV
    DbCS_L_GET_CUR_ENV
    DbCS_L_SET_CUR_ENV
    DbCS_L_SET_CU_APP_BRANCH_XML
    DbCS_L_GET_APP_SERVER_LIST_XML
    DbCS_L_SET_APP_SERVER_LIST_XML
    DbCS_L_GET_LUS_XML
    DbCS_L_REBUILD_LUS_TOKENS
    DbCS_L_CLEAR_OLD_CONNECTIONS
    DbCS_L_KICK_USERS

End Enum

''' <summary>
''' Unset fields default to 0 and False, so a new header reads as version 0 with byteSwap False
''' until it is filled in.
''' </summary>
Public Structure EHeader
    Dim version As Integer
    Dim type As Integer
    Dim fileID As Integer
    Dim maxSlots As Integer
    Dim nextPos As Integer
    Dim nextID As Integer
    Dim byteSwap As Boolean
End Structure

''' <summary>
''' The user and msg fields start as Nothing, and ETime starts as the default Date, so code that
''' reads an unfilled entry must allow for those values.
''' </summary>
Public Structure EEntry
    Dim id As Integer
    Dim type As Integer
    Dim sysErr As Integer
    Dim ETime As Date
    Dim user As String
    Dim ip As Integer
    Dim port As Integer
    Dim linkID As Integer
    Dim linkFile As Integer
    Dim BLOB As Integer
    Dim msg As String
    Dim msgID As Integer
    Dim msgEnd As Boolean
    Dim timeTaken As Integer
End Structure

''' <summary>
''' With no access modifier the structure is Friend and visible only in its own assembly. Here port
''' is a String, unlike the Integer port in EEntry.
''' </summary>
Structure ArchServer
    Dim host As String
    Dim port As String
    Dim desc As String
End Structure

''' <summary>
''' The documents() field is Nothing until assigned. Because arrays are reference types, copying
''' this structure shares the array, so a change to an element through one copy shows in the other.
''' </summary>
Public Structure accessLevelStruct
    Dim administrator As Boolean
    Dim documents() As Integer
    Dim description As String
    Dim oldIndex As Integer
End Structure

''' <summary>
''' The fdate field is a String, not a Date, so it keeps whatever text form the filling code uses.
''' Because size is an Integer, it cannot exceed 2147483647.
''' </summary>
Public Structure IEEntry
    Dim name As String
    Dim size As Integer
    Dim fdate As String
End Structure

Public Structure EmailMapping
    Dim TableName As String
    Dim FieldName As String
    Dim EmailField As String
End Structure

''' <summary>
''' Unlike EmailMapping, where EmailField is a name String, emailField here is an Integer.
''' </summary>
Public Structure EmailLink
    Dim table As String
    Dim field As String
    Dim emailReference As String
    Dim emailField As Integer
End Structure


''' <summary>
''' Each end of the link pairs a document held as a String with a field held as an Integer. Both
''' Integer fields default to 0 when unset.
''' </summary>
Public Structure DBALink
    Dim srcDoc As String
    Dim srcField As Integer
    Dim destDoc As String
    Dim destField As Integer
    Dim desc As String
End Structure
