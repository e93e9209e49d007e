Option Strict On
Option Explicit On 

''' <summary>
''' Flags used for the DBA_FIELD_DEF structure.
''' </summary>
Public Enum DBA_FieldFlags
    ''' <summary>Field is saved in the database but not visible</summary>
    FF_SYSTEM = 1
    ''' <summary>Field is not saved in the database</summary>
    FF_HIDDEN = 2
    ''' <summary>Field must contain a value when saved</summary>
    FF_REQUIRED = 4
    ''' <summary>Field has a minimum / maximum validation</summary>
    FF_USE_MINMAX = 8
    ''' <summary>Field has a rating of 1 (lowest rating)</summary>
    FF_RATING_1 = 16
    ''' <summary>Field has a rating of 2</summary>
    FF_RATING_2 = 32
    ''' <summary>Field has a rating of 3</summary>
    FF_RATING_3 = 64
    ''' <summary>Field has a rating of 4 (highest rating)</summary>
    FF_RATING_4 = 128
    ''' <summary>Field is a child table now is the same value as parent.
    ''' (Available in DbLIF 3 or later)</summary>
    FF_CHILD = 256
End Enum
''' <summary>
''' Flags that identify field types.
''' </summary>
Public Enum DBA_FT
    ''' <summary>Unknown type, don't use</summary>
    FT_UNKNOWN = 0
    ''' <summary>Signed integer</summary>
    FT_INTEGER = 1
    ''' <summary>Signed, 32-bit integer</summary>
    FT_INT32 = 2
    ''' <summary>Signed, 16-bit integer</summary>
    FT_INT16 = 3
    ''' <summary>Signed, 8-bit integer</summary>
    FT_INT8 = 4
    ''' <summary>8-bit, unsigned integer</summary>
    FT_BYTE = 5
    ''' <summary>16-bit, unsigned integer</summary>
    FT_WORD = 6
    ''' <summary>32-bit, unsigned integer</summary>
    FT_DWORD = 7
    ''' <summary>IEEE Float</summary>
    FT_FLOATING_POINT = 8
    ''' <summary>String</summary>
    FT_STRING = 9
    ''' <summary>Date of form YYYYMMDD; used for YMD and DMY and MDY formats</summary>
    FT_DATE = 10
    ''' <summary>Time of form HHMMSS</summary>
    FT_TIME = 11
    ''' <summary>Binary data</summary>
    FT_BLOB = 12
    ''' <summary>Identical to FT_INTEGER (DbLIF 3+)</summary>
    FT_CURRENCY = 13
    ''' <summary>Ascii text encoding for strings/text (DbLIF 3.1.0.0+)</summary>
    FT_ASCII = 14
    ''' <summary>UTF8 encoding for strings/text (DbLIF 3.1.0.2+)</summary>
    FT_UTF8 = 15
End Enum


''' <summary>
''' Every member is a single bit, so a file's flags are combined with Or and tested with And. The
''' highest is &amp;H200, so the next free bit is &amp;H400.
''' </summary>
Public Enum DBA_DF
    ''' <summary>System tables are used internally, but do not contain documents.</summary>
    SYSTEM = &H1
    ''' <summary>Hidden tables are only visible inside the archive. Implies DF_SYSTEM</summary>
    HIDDEN = &H2
    ''' <summary>When adding to the archive, fields are verified and must conform to
    ''' constraints. Documents can be forced into the archive if a user is disabling
    ''' verification</summary>
    VERIFY = &H4
    ''' <summary>By default the DbFORM applet is launched when adding a new document.
    ''' However, this behaviour can be suppressed to leave DbLIF applications in control
    ''' when adding new documents.</summary>
    NO_DBFORM_ON_ADD = &H8
    ''' <summary>Record an audit trail for additions of document entries in this file.(New in 2.12)</summary>
    AUDIT_ADD = &H10
    ''' <summary>Record an audit trail for deletions of document entries in this file.(New in 2.12)</summary>
    AUDIT_DELETE = &H20
    ''' <summary>Record an audit trail for modifications of document entries in this file.(New in 2.12)</summary>
    AUDIT_UPDATE = &H40
    ''' <summary>Documents in this file are parents for linked child documents (New in 2.14)</summary>
    PARENT = &H80
    ''' <summary>Documents in this file are children of a linked parent document (New in 2.14)</summary>
    CHILD = &H100
    ''' <summary>When adding a new document in this file, automatically create a child document of the 
    ''' "source" child file with common fields copied across (Conditional - see DBA_DEF)
    ''' (New in 3.0a)</summary>
    AUTO_CREATE_CHILD = &H200
End Enum

''' <summary>
''' Request codes are grouped by server in separate decimal ranges: document server from 3000
''' (&amp;HBB8), blob server from 4000 (&amp;HFA0), transform server from 5000 (&amp;H1388),
''' DbCS_LIB from 6500 (&amp;H1964) and authentication from 8000 (&amp;H1F40). These are the server
''' request codes, so an existing member's value must never change, and a new code belongs after the
''' last one of its range.
''' </summary>
Public Enum DBA_ID
     'DOC SERVER
    DbCS_A_TAGS_NUM_DOCUMENT_TYPES = &HBB8 'DbCSArchGetNumberOfDocumentTypes
    DbCS_A_TAGS_GET_DOCUMENT_N = &HBB9
    DbCS_A_TAGS_CREATE_SEARCH = &HBBA 'DbCSCreateSearch
    DbCS_A_TAGS_END_SEARCH = &HBBB 'DbCSEndSearch
    DbCS_A_TAGS_NUM_SEARCH_ROWS = &HBBC 'DbCSGetNumberOfSearchRows
    DbCS_A_TAGS_GET_SEARCH_ROWS = &HBBD 'DbCSGetSearchRows
    DbCS_A_TAGS_ADD_DOCUMENT = &HBBE 'DbCSArchAddDocument
    DbCS_A_TAGS_FIND_TABLE_NO = &HBBF 'DbCSArchFindTableNo
    DbCS_A_TAGS_UPDATE_ACCESS_LEVELS = &HBC0 'DbCSArchUpdateAccessLevels
    DbCS_A_TAGS_UNLOCK_ACCESS_LEVELS = &HBC1 'DbCSArchUnlockAccessLevels
    DbCS_A_TAGS_OPEN_ACCESS_LEVELS = &HBC2 'DbCSArchOpenAccessLevels
    DbCS_A_TAGS_GET_DOCUMENT_POSITION = &HBC3 'DbCSGetDocumentPosition
    DbCS_A_TAGS_UPDATE_USER_TABLE = &HBC4 'DbCSArchUpdateUserTable
    DbCS_A_TAGS_UNLOCK_USER_TABLE = &HBC5 'DbCSArchUnlockUserTable
    DbCS_A_TAGS_OPEN_USER_TABLE = &HBC6 'DbCSArchOpenUserTable 
    DbCS_A_TAGS_GET_DOC_PERMS = &HBC7 'DbCSGetDocumentPermissions 
    DbCS_A_TAGS_KICK_USERS = &HBC8 'DbCSKickUsers 
    DbCS_A_TAGS_LOCK_DOCUMENT = &HBC9 'DbCSLockDocument 
    DbCS_A_TAGS_UNLOCK_DOCUMENT = &HBCA 'DbCSUnlockDocument 
    DbCS_A_TAGS_IS_DOCUMENT_LOCKED = &HBCB 'DbCSIsDocumentLocked 
    DbCS_A_TAGS_CREATE_DOCUMENT = &HBCC 'DbCSCreateDocument 
    DbCS_A_TAGS_EMPTY_DOCUMENT = &HBCD 'DbCSEmptyDocument 
    DbCS_A_TAGS_IS_DOCUMENT_EMPTY = &HBCE 'DbCSIsDocumentEmpty 
    DbCS_A_TAGS_DELETE_DOCUMENT = &HBCF 'DbCSDeleteDocument 
    DbCS_A_TAGS_SET_DOC_DISPLAY_NAME = &HBD0 'DbCSSetDocumentDisplayName 
    DbCS_A_TAGS_SET_FIELD_DISPLAY_NAME = &HBD1 'DbCSSetFieldDisplayName 
    DbCS_A_TAGS_UPDATE_DOCUMENT = &HBD2 'DbCSArchUpdateDocument 
    DbCS_A_TAGS_LOCK_ARCHIVE = &HBD3 'DbCSLockArchive 
    DbCS_A_TAGS_UNLOCK_ARCHIVE = &HBD4 'DbCSUnlockArchive 
    DbCS_A_TAGS_INITIALISE_ARCHIVE = &HBD5 'DbCSArchInitialise 
    DbCS_A_TAGS_SET_DOCUMENT_FLAGS = &HBD6 'DbCSSetDocumentFlags 
    DbCS_A_TAGS_SET_FIELD_FLAGS = &HBD7 'DbCSSetFieldFlags 
    DbCS_A_TAGS_CREATE_LINK = &HBD8 'DbCSArchCreateLink 
    DbCS_A_TAGS_DELETE_LINK = &HBD9 'DbCSArchDeleteLink 
    DbCS_A_TAGS_GET_NUM_LINKS = &HBDA 'DbCSArchGetNumLinks 
    DbCS_A_TAGS_GET_LINK = &HBDB 'DbCSArchGetLink 
    DbCS_A_TAGS_LOOKUP = &HBDC 'DbCSArchLookup 
    DbCS_A_TAGS_DELETE_ROW = &HBDD 'DbCSArchDeleteRow 
    DbCS_A_TAGS_MODIFY_ROW = &HBDE 'DbCSArchModifyRow 
    DbCS_A_TAGS_DELETE_SEARCH_ROW = &HBDF 'DbCSArchDeleteSearchRow 
    DbCS_A_TAGS_IMPORT_DOCUMENT_CSV = &HBE0 'DbCSImportDocumentFromCSV 
    DbCS_A_TAGS_EXPORT_DOCUMENT_CSV = &HBE1 'DbCSExportDocumentToCSV 
    DbCS_A_TAGS_ADD_ANNOTATION = &HBE2 'DbCSArchAddAnnotation 
    DbCS_A_TAGS_FIND_ANNOTATIONS = &HBE3 'DbCSArchFindAnnotations 
    DbCS_A_TAGS_PUT_TO_IE = &HBE4 'DbCSPutFileToIE 
    DbCS_A_TAGS_GET_FROM_IE = &HBE5 'DbCSGetFileFromIE 
    DbCS_A_TAGS_LIST_IE = &HBE6 'DbCSListIEFiles 
    DbCS_A_TAGS_DELETE_IE = &HBE7 'DbCSDeleteFileFromIE 
    DbCS_A_TAGS_GET_LOG = &HBE8 'DbCSGetLog 
    DbCS_A_TAGS_GET_DOC_PROPERTIES = &HBE9 'DbCSGetDocumentProperties 
    DbCS_A_TAGS_GET_DOC_EXTENSIONS = &HBEA 'DbCSGetDocumentExtensions 
    DbCS_A_TAGS_UPDATE_DOCUMENT_EX = &HBEB 'DbCSArchUpdateDocumentEx 
    DbCS_A_TAGS_VALIDATE = &HBEC 'DbCSValidate 
    DbCS_A_TAGS_GET_DOC_EXTENSION_N = &HBED 'DbCSGetDocumentExtension 
    DbCS_A_TAGS_SET_FIELD_COMMENT = &HBEE 'DbCSSetFieldComment 
    DbCS_A_TAGS_CREATE_HIVE = &HBEF 'DbCSCreatePerformClient 
    DbCS_A_TAGS_FREE_HIVE = &HBF0 'DbCSFreePerformClient 
    DbCS_A_TAGS_ADD_SEARCH_TO_HIVE = &HBF1 'DbCSAddSearchToPerform 
    DbCS_A_TAGS_GET_HIVE_DETAILS = &HBF2 'DbCSGetPerformClientDetails 
    DbCS_A_TAGS_PERFORM_HIVE = &HBF3 'DbCSPerformClient 
    DbCS_A_TAGS_PERFORM_HIVE_TO = &HBF4 'DbCSPerformClientTo 
    DbCS_A_TAGS_FAST_ADD_DOCUMENT = &HBF5 'DbCSFastArchAddDocument 
    DbCS_A_TAGS_UNIVERSAL_ADD_DOCUMENT = &HBF6 'DbCSUniversalArchAddDocument 
    DbCS_A_TAGS_CREATE_FTS_SEARCH = &HBF7 'DbCSCreateFtsSearch 
    DbCS_A_TAGS_CREATE_UPDATE_SEARCH = &HBF8 'DbCSCreateUpdateSearch 
    DbCS_A_TAGS_CREATE_SEARCH2 = &HBF9 'DbCSCreateSearch2 
    DbCS_A_TAGS_CREATE_COMPACT_SEARCH = &HBFA 'DbCSCreateCompactSearch 
    DbCS_A_TAGS_CREATE_COMPACT_SEARCH2 = &HBFB 'DbCSCreateCompactSearch2 
    DbCS_A_TAGS_UPDATE_FTS = &HBFC 'DbCSArchUpdateFts 
    DbCS_A_TAGS_CREATE_COMPOUND_SEARCH = &HBFD 'DbCSCreateCompoundSearch 
    DbCS_A_TAGS_FIX_UNINDEXED_FTS = &HBFE 'DbCSArchFixUnindexedFTS 
    DbCS_A_TAGS_BUILD_MISSING_FTS = &HBFF 'DbCSArchBuildMissingFTS 
    DbCS_A_TAGS_GET_FTS_FILE = &HC00 'DbCSArchGetFTSFile 
    DbCS_A_TAGS_BUILD_FTS_WC_FILE = &HC01 'DbCSArchBuildFTSWCFile 
    DbCS_A_TAGS_DEFRAG_FTS_CHAIN = &HC02
    DbCS_A_TAGS_ADD_FTS_WORD = &HC03
    DbCS_A_TAGS_DELETE_FTS_WORD = &HC04
    DbCS_A_TAGS_UPDATE_PASSWORD = &HC05
    DbCS_A_TAGS_FE_LOG_MESSAGE = &HC06
    DbCS_A_TAGS_FE_GET_ENTRIES = &HC07
    DbCS_A_TAGS_FE_GET_MESSAGES = &HC08
    DbCS_A_TAGS_FE_PROCESS_ENTRY = &HC09
    DbCS_A_TAGS_FE_GET_FEUID_TAGS = &HC0A
    DbCS_A_TAGS_FE_LOCK_ENTRY = &HC0B
    DbCS_A_TAGS_FE_UNLOCK_ENTRY = &HC0C
    DbCS_A_TAGS_FE_DELETE_ENTRY = &HC0D
    DbCS_A_TAGS_FE_DELETE_MESSAGES = &HC0E
    DbCS_A_TAGS_FE_TABLE_STATS = &HC0F
    DbCS_A_TAGS_FE_COMPACT_TABLE = &HC10
    DbCS_A_TAGS_HAS_SERVER_DEF = &HC11
    DbCS_A_TAGS_LOG_AUDIT_MSG = &HC12
    DbCS_A_TAGS_WHO_AM_I = &HC13
    ''' <summary>
    ''' The document server codes run without gaps from 3000 to this last one, &amp;HC14 = 3092,
    ''' which is 93 codes.
    ''' </summary>
    DbCS_A_TAGS_REORDER_DOCUMENTS = &HC14

    'BLOB SERVER
    DbCS_A_BLOB_ADD_BLOB = &HFA0
    ''' <summary>
    ''' The blob server codes run without gaps from 4000 to 4022 (&amp;HFB6).
    ''' </summary>
    DbCS_A_BLOB_GET_BLOB = &HFA1
    DbCS_A_BLOB_GET_PAGE = &HFA2
    DbCS_A_BLOB_CONVERT = &HFA3
    DbCS_A_BLOB_FAX = &HFA4
    DbCS_A_BLOB_EMAIL = &HFA5
    DbCS_A_BLOB_CREATE_CONTAINER = &HFA6
    DbCS_A_BLOB_UNPACK_DL_CONTAINER = &HFA7
    DbCS_A_BLOB_GET_TYPE = &HFA8
    DbCS_A_BLOB_GET_CONTAINER_ENTRY_HANDLE = &HFA9
    DbCS_A_BLOB_GET_CONTAINER_ENTRY = &HFAA
    DbCS_A_BLOB_GET_CONTAINER_ENTRY_COUNT = &HFAB
    DbCS_A_BLOB_GET_CONVERTED_PAGE = &HFAC
    DbCS_A_BLOB_ADV_FAX = &HFAD
    DbCS_A_BLOB_REQUEST_SLOT = &HFAE
    DbCS_A_BLOB_UPDATE_SLOT = &HFAF
    DbCS_A_BLOB_MULTIPLE_EMAIL = &HFB0
    DbCS_A_BLOB_MULTIPLE_FAX = &HFB1
    DbCS_A_BLOB_ADD_MIME_TYPE = &HFB2
    DbCS_A_BLOB_HIDE_MIME_TYPE = &HFB3
    DbCS_A_BLOB_GET_TYPE_FROM_NAME = &HFB4
    DbCS_A_BLOB_GET_MIME_ARRAY = &HFB5
    DbCS_A_BLOB_UPDATE_MIME_TYPE = &HFB6

    'TRANSFORM SERVER
    DbCS_A_XFORM_TRANSFORM = &H1388
    DbCS_A_XFORM_GET_CONVERTED_PAGE = &H1389

    'AUTHENTICATION SERVER
    DbCS_AUTH_ADD_ENTRY = &H1F40
    ''' <summary>
    ''' The authentication codes run without gaps from 8000 to 8058 (&amp;H1F7A).
    ''' </summary>
    DbCS_AUTH_GET_CURRENT_AUTHS = &H1F41
    DbCS_AUTH_SET_ENTRY_STATE = &H1F42
    DbCS_AUTH_PURGE_ENTRIES = &H1F43
    DbCS_AUTH_REMINDER_ENTRY = &H1F44
    DbCS_AUTH_SET_DEADLINE = &H1F45
    DbCS_AUTH_READ_STATEMAP = &H1F46
    DbCS_AUTH_WRITE_STATEMAP = &H1F47
    DbCS_AUTH_GET_ENTRY_HISTORY = &H1F48
    DbCS_AUTH_STORE_EMAIL = &H1F49
    DbCS_AUTH_GET_HISTORY_DATED = &H1F4A
    DbCS_AUTH_SET_ENTRY_ROUTE = &H1F4B
    DbCS_AUTH_EXPORT_ROUTES = &H1F4C
    DbCS_AUTH_IMPORT_ROUTES = &H1F4D
    DbCS_AUTH_DELETE_ENTRY = &H1F4E
    DbCS_AUTH_SET_ENTRY_STATE_V = &H1F4F
    DbCS_AUTH_INITIALISE = &H1F50
    DbCS_AUTH_GET_USERLIST = &H1F51
    DbCS_AUTH_ADD_USER = &H1F52
    DbCS_AUTH_DELETE_USER = &H1F53
    DbCS_AUTH_UPDATE_USER = &H1F54
    DbCS_AUTH_IS_ADMINISTRATOR = &H1F55
    DbCS_AUTH_SET_USER_DATA = &H1F56
    DbCS_AUTH_SET_COMMENT = &H1F57
    DbCS_AUTH_EMAIL_ADMIN = &H1F58
    DbCS_AUTH_CLEAR_COMPLETED = &H1F59
    DbCS_AUTH_GET_LOG = &H1F5A
    DbCS_AUTH_GET_RECENT_LOG = &H1F5B
    DbCS_AUTH_GET_HOMEDIR_FILE = &H1F5C
    DbCS_AUTH_PUT_HOMEDIR_FILE = &H1F5D
    DbCS_AUTH_GET_SERVER_INFO = &H1F5E
    DbCS_AUTH_LOG_MESSAGE = &H1F5F
    DbCS_AUTH_GET_RULES_FILE = &H1F60
    DbCS_AUTH_PUT_RULES_FILE = &H1F61
    DbCS_AUTH_SET_PASSWORD = &H1F62
    DbCS_AUTH_SET_OTHER = &H1F63
    DbCS_AUTH_SET_USER_OTHER_DATA = &H1F64
    DbCS_AUTH_GET_RULES_FILE_TIME = &H1F65
    DbCS_AUTH_GET_COMPRESSED_CURRENT_AUTHS = &H1F66
    DbCS_AUTH_GET_COMPRESSED_RULES_FILE = &H1F67
    DbCS_AUTH_IS_ROUTE_ON_SERVER = &H1F68
    DbCS_AUTH_GET_CURRENT_USER_LEVEL = &H1F69
    DbCS_AUTH_GET_DEFAULT_USER_DATA_NAMES = &H1F6A
    DbCS_AUTH_GET_USER_PREFS = &H1F6B
    DbCS_AUTH_SET_USER_PREFS = &H1F6C
    DbCS_AUTH_GET_UPC_DATA = &H1F6D
    DbCS_AUTH_SET_MIN_USER_LOGON_LEVEL = &H1F6E
    DbCS_AUTH_SET_ALL_USER_DATA = &H1F6F
    DbCS_AUTH_SET_GRID_DATA = &H1F70
    DbCS_AUTH_GET_GRID_DATA = &H1F71
    DbCS_AUTH_WIN_LOGON = &H1F72
    DbCS_AUTH_GET_ARCHIVE_LOGON_DETAILS = &H1F73
    DbCS_AUTH_ACTION_VALIDATE_UD = &H1F74
    DbCS_AUTH_GET_CONFIG_DATA = &H1F75
    DbCS_AUTH_GET_LOGO = &H1F76
    DbCS_AUTH_GET_COMBO_LOOKUP = &H1F77
    DbCS_AUTH_GET_PW_SECURITY_LEVEL = &H1F78
    DbCS_AUTH_INC_GREEN_VALUES = &H1F79
    DbCS_AUTH_UPDATE_SEARCH_DATA = &H1F7A

    'DbCS_LIB tags
    DbCS_L_GET_USER_COUNT = &H1964
    DbCS_L_GET_USER_N = &H1965
    DbCS_L_GET_ALL_USERS = &H1966
    DbCS_L_GET_NAMED_USER = &H1967
    DbCS_L_ADD_USER = &H1968
    DbCS_L_UPDATE_USER = &H1969
    DbCS_L_DELETE_USER = &H196A
    ''' <summary>
    ''' The DbCS_LIB codes jump here from 6506 (&amp;H196A) to 6600 (&amp;H19C8). No member takes
    ''' the values in between, and from 6600 the run continues without gaps to 6680 (&amp;H1A18).
    ''' </summary>
    DbCS_L_GET_APP_SETTINGS = &H19C8
    DbCS_L_GET_APP_PERMS = &H19C9
    DbCS_L_GET_SETTING = &H19CA
    DbCS_L_GET_PERM = &H19CB
    DbCS_L_SET_SETTING = &H19CC
    DbCS_L_SET_PERM = &H19CD
    DbCS_L_GET_NODE_ID = &H19CE
    DbCS_L_GET_GROUP_COUNT = &H19CF
    DbCS_L_GET_GROUP_N = &H19D0
    DbCS_L_GET_ALL_GROUPS = &H19D1
    DbCS_L_GET_NAMED_GROUP = &H19D2
    DbCS_L_ADD_GROUP = &H19D3
    DbCS_L_UPDATE_GROUP = &H19D4
    DbCS_L_DELETE_GROUP = &H19D5
    DbCS_L_GET_ENV_LIST = &H19D6
    DbCS_L_ADD_ENV = &H19D7
    DbCS_L_ADD_APP = &H19D8
    DbCS_L_GET_APP = &H19D9
    DbCS_L_GET_APP_NAMES_FOR_ENV = &H19DA
    DbCS_L_SET_PARAM_VALUE_FROM_STRING = &H19DB
    DbCS_L_GET_PARAM_NODE = &H19DC
    DbCS_L_DELETE_SETTING = &H19DD
    DbCS_L_GET_PARAM_TREE = &H19DE
    DbCS_L_DELETE_APP = &H19DF
    DbCS_L_DELETE_ENV = &H19E0
    DbCS_L_SET_CUR_USER_FIELD = &H19E1
    DbCS_L_GET_CUR_USER_FIELD = &H19E2
    DbCS_L_GET_SERVER_INFO = &H19E3
    DbCS_L_GET_SERVER_VER = &H19E4
    DbCS_L_GET_CUR_USER_DETAILS = &H19E5
    DbCS_L_SET_CUR_USER_PASSWORD = &H19E6
    DbCS_L_INC_GREEN_VALUE = &H19E7
    DbCS_L_SET_GREEN_VALUE = &H19E8
    DbCS_L_GET_GREEN_DATA = &H19E9
    DbCS_L_INIT_GREEN_DATA = &H19EA
    DbCS_L_RESET_GREEN_ADHOC = &H19EB
    DbCS_L_GET_USERNAME_FROM_SIDSTR = &H19EC
    DbCS_L_GET_USER_APP_XML = &H19ED
    DbCS_L_GET_USER_APP_SETTING = &H19EE
    DbCS_L_SET_USER_APP_XML = &H19EF
    DbCS_L_ADD_USER_ENV = &H19F0
    DbCS_L_DELETE_USER_ENV = &H19F1
    DbCS_L_SET_APP_SCHEMA = &H19F2
    DbCS_L_GET_APP_SCHEMA = &H19F3
    DbCS_L_GET_SCHEMA_LIST = &H19F4
    DbCS_L_GET_MASTER_ENV_XML = &H19F5
    DbCS_L_GET_APP_XML = &H19F6
    DbCS_L_SET_APP_XML = &H19F7
    DbCS_L_GET_USERS_XML = &H19F8
    DbCS_L_GET_USER_XML = &H19F9
    DbCS_L_SET_USER_DETAILS = &H19FA
    DbCS_L_SET_USER_OPTIONS = &H19FB
    DbCS_L_SET_USER_XML = &H19FC
    DbCS_L_IMPORT_APP_SCHEMA = &H19FD
    DbCS_L_SET_USER_PASSWORD = &H19FE
    DbCS_L_SET_USERS_XML = &H19FF
    DbCS_L_GET_ENV_DESC = &H1A00
    DbCS_L_SET_ENV_DESC = &H1A01
    DbCS_L_GET_CAL_XML = &H1A02
    DbCS_L_SET_USER_CAL_COUNT = &H1A03
    DbCS_L_GET_APP_USERS_XML = &H1A04
    DbCS_L_SET_USER_APP_SETTING = &H1A05
    DbCS_L_LOGOFF_OTHER = &H1A06
    DbCS_L_GET_PW_RULES = &H1A07
    DbCS_L_SET_USER_APP_BRANCH_XML = &H1A08
    DbCS_L_SET_PW_RULES = &H1A09
    DbCS_L_GET_CU_DEFAULT_ENV = &H1A0A
    DbCS_L_SET_CU_DEFAULT_ENV = &H1A0B
    DbCS_L_GET_CU_DEFAULT_LANG = &H1A0C
    DbCS_L_SET_CU_DEFAULT_LANG = &H1A0D
    DbCS_L_GET_CU_FIELD_EX = &H1A0E
    DbCS_L_GET_SID_ENV = &H1A0F
    DbCS_L_GET_CUR_ENV = &H1A10
    DbCS_L_SET_CUR_ENV = &H1A11
    DbCS_L_SET_CU_APP_BRANCH_XML = &H1A12
    DbCS_L_GET_APP_SERVER_LIST_XML = &H1A13
    DbCS_L_SET_APP_SERVER_LIST_XML = &H1A14
    DbCS_L_GET_LUS_XML = &H1A15
    DbCS_L_REBUILD_LUS_TOKENS = &H1A16
    DbCS_L_CLEAR_OLD_CONNECTIONS = &H1A17
    DbCS_L_KICK_USERS = &H1A18

End Enum


''' <summary>
''' Each member is a distinct bit, so several options can be passed at once by Or'ing them, e.g.
''' UAD_HAS_TAG_FILE Or UAD_FTS_AS_FILE = 9.
''' </summary>
Public Enum DBA_UAD
    UAD_HAS_TAG_FILE = 1
    UAD_BLOB_AS_FILES = 2
    UAD_BLOB_AS_HANDLE = 4
    UAD_FTS_AS_FILE = 8
    UAD_FTS_AS_HANDLE = 16
End Enum


''' <summary>
''' Types 0 to 13 are consecutive, with BT_CPCL = &amp;HC = 12 and BT_AUDIT = &amp;HD = 13.
''' </summary>
Public Enum DBA_BT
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
  BT_CPCL = &HC
  BT_AUDIT = &HD

  ''' <summary>
  ''' These three types start at 255 and leave 14 to 254 free, so a range test that ends at BT_AUDIT
  ''' does not cover them.
  ''' </summary>
  BT_DL = &HFF
  BT_FL = &H100
  BT_JL = &H101

  ''' <summary>
  ''' &amp;H80000000 is an Integer literal in Visual Basic, so this member equals -2147483648 and
  ''' sorts below every other type. It is the only member with the top bit set, and every other type
  ''' is at most &amp;H101, so Or'ing it onto a type leaves that type readable in the low bits, e.g.
  ''' BT_PDF Or BT_CONTAINER = &amp;H80000008. Test for it with And, since a signed comparison sees
  ''' any value carrying it as negative.
  ''' </summary>
  BT_CONTAINER = &H80000000

End Enum

''' <summary>
''' In a Structure, Dim declares a Public member, so these fields are as visible as the ones
''' declared Public in the structures below.
''' </summary>
Public Structure DBALink
  Dim srcDoc As String
  Dim srcField As Integer
  Dim destDoc As String
  Dim destField As Integer
  Dim desc As String
End Structure

''' <summary>
''' As a structure, an EEntry is copied on every assignment. Changing a copy read from a list does
''' not change the stored entry. A new EEntry has Nothing in user and msg, zero in the numbers,
''' False in msgEnd and DateTime.MinValue in ETime, so an unfilled entry shows as the year 1 rather
''' than as a null.
''' </summary>
Public Structure EEntry
    Public id As Integer
    Public type As Integer
    Public sysErr As Integer

    Public ETime As DateTime

    Public user As String
    Public ip As Integer
    Public port As Integer
    Public linkID As Integer
    Public linkFile As Integer
    Public BLOB As Integer
    Public msg As String
    Public msgID As Integer
    Public msgEnd As Boolean
    Public timeTaken As Integer
End Structure



''' <summary>
''' This is a value type like EEntry. A change to nextPos or nextID on a copy only lasts if that
''' copy is stored back.
''' </summary>
Public Structure EHeader
    Public version As Integer
    Public type As Integer
    Public fileID As Integer
    Public maxSlots As Integer
    Public nextPos As Integer
    Public nextID As Integer
    Public byteSwap As Boolean
End Structure

''' <summary>
''' Copying this structure copies the reference to documents(), not the array itself, so two copies
''' share and change the same elements. documents() is Nothing until it is assigned, so check it
''' before reading its length.
''' </summary>
Public Structure accessLevelStruct
    Dim administrator As Boolean
    Dim documents() As Integer
    Dim description As String ' NOT saved in file
    Dim oldIndex As Integer
End Structure

''' <summary>
''' fdate is held as a String, not a DateTime, so sorting by it compares text rather than dates.
''' </summary>
Public Structure IEEntry
    Public name As String
    Public size As Integer
    Public fdate As String
End Structure

''' <summary>
''' port is held as a String, so it has to be converted wherever a numeric port is needed.
''' </summary>
Friend Structure ArchServer
    Public host As String
    Public port As String
    Public desc As String
End Structure
