''' <summary>
''' Members without a value count up from BT_UNKNOWN = 0, so BT_AUDIT is 13, and inserting a member
''' above it renumbers every type after it. BT_CONTAINER, &amp;H80000000, is -2147483648 in this
''' signed Integer enum, so it sorts below every other member; test it as a bit with And.
''' </summary>
Public Enum DBA_BT As Integer
    BT_UNKNOWN
    BT_PCL
    BT_TIF
    BT_TEXT
    BT_FAX
    BT_PCX
    BT_TF3_192
    BT_TF4
    BT_PDF
    BT_HTML
    BT_XML
    BT_JPG
    BT_CPCL
    BT_AUDIT
    ''' <summary>
    ''' From here the values are explicit: BT_DL is 255, BT_FL is 256 and BT_JL is 257.
    ''' </summary>
    BT_DL = 255
    BT_FL = &H100
    BT_JL = &H101
    '/* entries with the Container flag set should no longer be used because they are indistinguishable
    '   from legacy FAX and TF3/192 blobs, this is why they have the top bit set so that the windows
    '   apps can still use them.  If we need more DLs in the future they will be entered as 0x102 etc. */
    BT_CONTAINER = &H80000000
End Enum

'Document field types
Public Enum DBA_FT As Integer
    ''' <summary>
    ''' Values are implicit from 0 and match the first number in each trailing comment (FT_INTEGER =
    ''' 1 through FT_UTF8 = 15). Keep the order, since inserting a member shifts every later type
    ''' code.
    ''' </summary>
    FT_UNKNOWN      'An unknown field type      
    FT_INTEGER  'A signed int (1)
    FT_INT32    'A signed long (2)
    FT_INT16    'A short (3)
    FT_INT8 '4   180- A char
    ''' <summary>
    ''' Only the first number in these trailing comments is the enum value; FT_INT8 is 4, not 180.
    ''' </summary>
    FT_BYTE '5   150- unsigned char
    FT_WORD '6   150- unsigned short
    FT_DWORD '7   240- unsigned long
    FT_FLOATING_POINT '8  480 - double
    FT_STRING '9 600 - char*
    FT_DATE '10  660 - SYSTEMTIME (UTC time)
    FT_TIME '11  660 - SYSTEMTIME (Local time)
    FT_BLOB '12  360 - variable sized piece of data
    FT_CURRENCY '13  300 - n.nnnn i.e all to four decimal placees, floating point
    '(In GV this is was made into fixed point, i.e the string has the .nnnn point
    '   automatically inserted)
    FT_ASCII '14 360  string, but contains 8-bit only chars (i.e no unicode)
    ''' <summary>
    ''' FT_UTF8 = 15 is the highest code, so a type added after it takes 16.
    ''' </summary>
    FT_UTF8 '15 365 UTF-8 data stored as UTF-16
End Enum


'Document level flags
Public Enum DBA_DF As Integer
    ''' <summary>
    ''' Each member is a single bit, so flags combine with Or and are tested with And; for example
    ''' PARENT Or AUTO_CREATE_CHILD is &amp;H280 (640).
    ''' </summary>
    SYSTEM = 1  'System level, i.e Audit trails. can only be accessed by special user
    HIDDEN = 2  'Hidden, i.e No GV presence/not returned to find or open table
    VERIFY = 4  'Verify open on this table (Server side flag)
    NO_DBFORM_ON_ADD = 8    'Indicates that the add function should use the config form
    AUDIT_ADD = &H10    'log all document adds
    AUDIT_DELETE = &H20 'log all document deletes
    AUDIT_UPDATE = &H40 'log all document updates
    PARENT = &H80       'this table is the parent (master) of a parent/child (master/detail) relationship
    ''' <summary>
    ''' CHILD has the same value, &amp;H100, as FF_CHILD in DBA_FieldFlags. One is a table flag and
    ''' the other a field flag, so keep each to its own enum.
    ''' </summary>
    CHILD = &H100       'this table is the child (detail) of a parent child relationship
    AUTO_CREATE_CHILD = &H200 'identifies this parent table as needing the child to be automatically created

End Enum

'Document (GV) Field level flags
Public Enum DBA_FieldFlags As Integer
    ''' <summary>
    ''' Same bit scheme as DBA_DF but for single fields: combine with Or, test with And.
    ''' </summary>
    FF_SYSTEM = 1   'System field
    FF_HIDDEN = 2   'Hidden field
    FF_REQUIRED = 4     'Required for data entry
    FF_USE_MINMAX = 8   'Field max/min is significant
    ''' <summary>
    ''' The four rating bits run from &amp;H10 to &amp;H80, so &amp;HF0 (240) masks all of them at
    ''' once.
    ''' </summary>
    FF_RATING_1 = &H10 'Significant to running
    FF_RATING_2 = &H20
    FF_RATING_3 = &H40
    FF_RATING_4 = &H80
    FF_CHILD = &H100 'Matches with a different table, can appear in a list sorted into, but controlled and edited by the master/parent table
End Enum

'Universal Add Data flags
Public Enum DBA_UAD As Integer
    ''' <summary>
    ''' Blobs and the FTS wordlist each have a file bit and a handle bit; for example
    ''' UAD_HAS_TAG_FILE Or UAD_BLOB_AS_FILES Or UAD_FTS_AS_FILE is &amp;HB (11).
    ''' </summary>
    UAD_HAS_TAG_FILE = 1 'The data contains one or more tag files
    UAD_BLOB_AS_FILES = 2  'Blobs are specified as file paths
    UAD_BLOB_AS_HANDLE = 4 'Blobs are specified as DB handles
    UAD_FTS_AS_FILE = 8 'FTS Wordlist is specified as a (large) file
    UAD_FTS_AS_HANDLE = &H10 'FTS wordlist is specified as a DB handle
End Enum

''' <summary>
''' With no As clause the underlying type is Integer. Every member has an explicit value, so the
''' numbers carry the meaning, not the order of the lines; changing a number sends a different
''' command.
''' </summary>
Public Enum DBA_ID
    ''' <summary>
    ''' Document and table commands take 3000 to 3092 with no gaps.
    ''' </summary>
    DbCS_A_TAGS_NUM_DOCUMENT_TYPES = 3000
    DbCS_A_TAGS_GET_DOCUMENT_N = 3001
    DbCS_A_TAGS_CREATE_SEARCH = 3002
    DbCS_A_TAGS_END_SEARCH = 3003
    DbCS_A_TAGS_NUM_SEARCH_ROWS = 3004
    DbCS_A_TAGS_GET_SEARCH_ROWS = 3005
    DbCS_A_TAGS_ADD_DOCUMENT = 3006
    DbCS_A_TAGS_FIND_TABLE_NO = 3007
    DbCS_A_TAGS_UPDATE_ACCESS_LEVELS = 3008
    DbCS_A_TAGS_UNLOCK_ACCESS_LEVELS = 3009
    DbCS_A_TAGS_OPEN_ACCESS_LEVELS = 3010
    DbCS_A_TAGS_GET_DOCUMENT_POSITION = 3011
    DbCS_A_TAGS_UPDATE_USER_TABLE = 3012
    DbCS_A_TAGS_UNLOCK_USER_TABLE = 3013
    DbCS_A_TAGS_OPEN_USER_TABLE = 3014
    DbCS_A_TAGS_GET_DOC_PERMS = 3015
    DbCS_A_TAGS_KICK_USERS = 3016
    DbCS_A_TAGS_LOCK_DOCUMENT = 3017
    DbCS_A_TAGS_UNLOCK_DOCUMENT = 3018
    DbCS_A_TAGS_IS_DOCUMENT_LOCKED = 3019
    DbCS_A_TAGS_CREATE_DOCUMENT = 3020
    DbCS_A_TAGS_EMPTY_DOCUMENT = 3021
    DbCS_A_TAGS_IS_DOCUMENT_EMPTY = 3022
    DbCS_A_TAGS_DELETE_DOCUMENT = 3023
    DbCS_A_TAGS_SET_DOC_DISPLAY_NAME = 3024
    DbCS_A_TAGS_SET_FIELD_DISPLAY_NAME = 3025
    DbCS_A_TAGS_UPDATE_DOCUMENT = 3026
    DbCS_A_TAGS_LOCK_ARCHIVE = 3027
    DbCS_A_TAGS_UNLOCK_ARCHIVE = 3028
    DbCS_A_TAGS_INITIALISE_ARCHIVE = 3029
    DbCS_A_TAGS_SET_DOCUMENT_FLAGS = 3030
    DbCS_A_TAGS_SET_FIELD_FLAGS = 3031
    DbCS_A_TAGS_CREATE_LINK = 3032
    DbCS_A_TAGS_DELETE_LINK = 3033
    DbCS_A_TAGS_GET_NUM_LINKS = 3034
    DbCS_A_TAGS_GET_LINK = 3035
    DbCS_A_TAGS_LOOKUP = 3036
    DbCS_A_TAGS_DELETE_ROW = 3037
    DbCS_A_TAGS_MODIFY_ROW = 3038
    DbCS_A_TAGS_DELETE_SEARCH_ROW = 3039
    DbCS_A_TAGS_IMPORT_DOCUMENT_CSV = 3040
    DbCS_A_TAGS_EXPORT_DOCUMENT_CSV = 3041
    DbCS_A_TAGS_ADD_ANNOTATION = 3042
    DbCS_A_TAGS_FIND_ANNOTATIONS = 3043
    DbCS_A_TAGS_PUT_TO_IE = 3044
    DbCS_A_TAGS_GET_FROM_IE = 3045
    DbCS_A_TAGS_LIST_IE = 3046
    DbCS_A_TAGS_DELETE_IE = 3047
    DbCS_A_TAGS_GET_LOG = 3048
    DbCS_A_TAGS_GET_DOC_PROPERTIES = 3049
    DbCS_A_TAGS_GET_DOC_EXTENSIONS = 3050
    DbCS_A_TAGS_UPDATE_DOCUMENT_EX = 3051
    DbCS_A_TAGS_VALIDATE = 3052
    DbCS_A_TAGS_GET_DOC_EXTENSION_N = 3053
    DbCS_A_TAGS_SET_FIELD_COMMENT = 3054
    DbCS_A_TAGS_CREATE_HIVE = 3055
    DbCS_A_TAGS_FREE_HIVE = 3056
    DbCS_A_TAGS_ADD_SEARCH_TO_HIVE = 3057
    DbCS_A_TAGS_GET_HIVE_DETAILS = 3058
    DbCS_A_TAGS_PERFORM_HIVE = 3059
    DbCS_A_TAGS_PERFORM_HIVE_TO = 3060
    DbCS_A_TAGS_FAST_ADD_DOCUMENT = 3061
    DbCS_A_TAGS_UNIVERSAL_ADD_DOCUMENT = 3062
    DbCS_A_TAGS_CREATE_FTS_SEARCH = 3063
    DbCS_A_TAGS_CREATE_UPDATE_SEARCH = 3064
    DbCS_A_TAGS_CREATE_SEARCH2 = 3065
    DbCS_A_TAGS_CREATE_COMPACT_SEARCH = 3066
    DbCS_A_TAGS_CREATE_COMPACT_SEARCH2 = 3067
    DbCS_A_TAGS_UPDATE_FTS = 3068
    DbCS_A_TAGS_CREATE_COMPOUND_SEARCH = 3069
    DbCS_A_TAGS_FIX_UNINDEXED_FTS = 3070
    DbCS_A_TAGS_BUILD_MISSING_FTS = 3071
    DbCS_A_TAGS_GET_FTS_FILE = 3072
    DbCS_A_TAGS_BUILD_FTS_WC_FILE = 3073
    DbCS_A_TAGS_DEFRAG_FTS_CHAIN = 3074
    DbCS_A_TAGS_ADD_FTS_WORD = 3075
    DbCS_A_TAGS_DELETE_FTS_WORD = 3076
    DbCS_A_TAGS_UPDATE_PASSWORD = 3077
    ''' <summary>
    ''' 3078 to 3088 form the FE_ group; the name in this trailing comment is not a member of this
    ''' enum.
    ''' </summary>
    DbCS_A_TAGS_FE_LOG_MESSAGE = 3078 'DbCS_A_TAGS_FRONT_END_COMMAND
    DbCS_A_TAGS_FE_GET_ENTRIES = 3079
    DbCS_A_TAGS_FE_GET_MESSAGES = 3080
    DbCS_A_TAGS_FE_PROCESS_ENTRY = 3081
    DbCS_A_TAGS_FE_GET_FEUID_TAGS = 3082
    DbCS_A_TAGS_FE_LOCK_ENTRY = 3083
    DbCS_A_TAGS_FE_UNLOCK_ENTRY = 3084
    DbCS_A_TAGS_FE_DELETE_ENTRY = 3085
    DbCS_A_TAGS_FE_DELETE_MESSAGES = 3086
    DbCS_A_TAGS_FE_TABLE_STATS = 3087
    DbCS_A_TAGS_FE_COMPACT_TABLE = 3088
    DbCS_A_TAGS_HAS_SERVER_DEF = 3089
    DbCS_A_TAGS_LOG_AUDIT_MSG = 3090       
    DbCS_A_TAGS_WHO_AM_I = 3091
    ''' <summary>
    ''' The tags block ends at 3092 and blob commands begin at 4000, so 3093 to 3999 are not used in
    ''' this enum.
    ''' </summary>
    DbCS_A_TAGS_REORDER_DOCUMENTS = 3092

    '---------------------New Blob stuff-----------------------------------


    '/* Simple commands to add a blob and retrieve it */
    DbCS_A_BLOB_ADD_BLOB = 4000
    ''' <summary>
    ''' Blob commands run from 4000 to 4022 with no gaps; transform commands then take only 5000 and
    ''' 5001.
    ''' </summary>
    DbCS_A_BLOB_GET_BLOB = 4001
    DbCS_A_BLOB_GET_PAGE = 4002

    '/* Extremely POWERFUL and cool command.  Not sure why we don't have it given to us
    'by the OS....

    'add/remove this and automatically pad or truncate to make the correct x and y image
    'sizes.  This belongs in another library before it gets contaminated with foreign
    'objects but for the time being it can live here */
    '
    DbCS_A_BLOB_CONVERT = 4003

    '/* Useful I think */
    DbCS_A_BLOB_FAX = 4004

    '/* Another DbCS_A_TAGS_function somewhat misplaced, but at least here... just for the moment.. */
    DbCS_A_BLOB_EMAIL = 4005

    DbCS_A_BLOB_CREATE_CONTAINER = 4006

    DbCS_A_BLOB_UNPACK_DL_CONTAINER = 4007


    '/* gets the type of file this is.. */
    DbCS_A_BLOB_GET_TYPE = 4008


    DbCS_A_BLOB_GET_CONTAINER_ENTRY_HANDLE = 4009
    DbCS_A_BLOB_GET_CONTAINER_ENTRY = 4010
    DbCS_A_BLOB_GET_CONTAINER_ENTRY_COUNT = 4011

    '/* Get a converted page - an image blob is converted to es.g a bitmap.
    'Page requests are only 1 page at a time but retrieved images can be cached */
    DbCS_A_BLOB_GET_CONVERTED_PAGE = 4012


    '/* Advanced fax.. */
    DbCS_A_BLOB_ADV_FAX = 4013
    DbCS_A_BLOB_REQUEST_SLOT = 4014
    DbCS_A_BLOB_UPDATE_SLOT = 4015
    DbCS_A_BLOB_MULTIPLE_EMAIL = 4016
    DbCS_A_BLOB_MULTIPLE_FAX = 4017
    DbCS_A_BLOB_ADD_MIME_TYPE = 4018
    DbCS_A_BLOB_HIDE_MIME_TYPE = 4019
    DbCS_A_BLOB_GET_TYPE_FROM_NAME = 4020
    DbCS_A_BLOB_GET_MIME_ARRAY = 4021
    DbCS_A_BLOB_UPDATE_MIME_TYPE = 4022

    '/* Real advanced - transform */
    DbCS_A_XFORM_TRANSFORM = 5000
    DbCS_A_XFORM_GET_CONVERTED_PAGE = 5001


    '/* Can be used for a number of domains.  For the moment they're numbered after the
    'main DBA file access commands, but may want to put them in their own section in the
    'future... */

    DbCS_AUTH_ADD_ENTRY = 8000
    ''' <summary>
    ''' Auth commands run from 8000 to 8058 without gaps, even though they are listed before the
    ''' 6500 and 6600 blocks.
    ''' </summary>
    DbCS_AUTH_GET_CURRENT_AUTHS = 8001
    DbCS_AUTH_SET_ENTRY_STATE = 8002
    DbCS_AUTH_PURGE_ENTRIES = 8003
    DbCS_AUTH_REMINDER_ENTRY = 8004
    DbCS_AUTH_SET_DEADLINE = 8005
    DbCS_AUTH_READ_STATEMAP = 8006
    DbCS_AUTH_WRITE_STATEMAP = 8007
    DbCS_AUTH_GET_ENTRY_HISTORY = 8008
    DbCS_AUTH_STORE_EMAIL = 8009
    DbCS_AUTH_GET_HISTORY_DATED = 8010
    DbCS_AUTH_SET_ENTRY_ROUTE = 8011
    DbCS_AUTH_EXPORT_ROUTES = 8012
    DbCS_AUTH_IMPORT_ROUTES = 8013
    DbCS_AUTH_DELETE_ENTRY = 8014
    DbCS_AUTH_SET_ENTRY_STATE_V = 8015
    '/* Used to initialise an archive as rights are handled by an archive before authman
    'can be initialised properly */
    DbCS_AUTH_INITIALISE = 8016
    '/* Users.. the DBA layer interfaces to the authorisation manager for all user
    'related items, so we also place it here */
    DbCS_AUTH_GET_USERLIST = 8017
    DbCS_AUTH_ADD_USER = 8018
    DbCS_AUTH_DELETE_USER = 8019
    DbCS_AUTH_UPDATE_USER = 8020
    DbCS_AUTH_IS_ADMINISTRATOR = 8021
    DbCS_AUTH_SET_USER_DATA = 8022
    DbCS_AUTH_SET_COMMENT = 8023
    DbCS_AUTH_EMAIL_ADMIN = 8024
    DbCS_AUTH_CLEAR_COMPLETED = 8025
    DbCS_AUTH_GET_LOG = 8026
    DbCS_AUTH_GET_RECENT_LOG = 8027
    DbCS_AUTH_GET_HOMEDIR_FILE = 8028
    DbCS_AUTH_PUT_HOMEDIR_FILE = 8029
    DbCS_AUTH_GET_SERVER_INFO = 8030 'V2 new call
    DbCS_AUTH_LOG_MESSAGE = 8031
    DbCS_AUTH_GET_RULES_FILE = 8032
    DbCS_AUTH_PUT_RULES_FILE = 8033
    DbCS_AUTH_SET_PASSWORD = 8034
    DbCS_AUTH_SET_OTHER = 8035
    DbCS_AUTH_SET_USER_OTHER_DATA = 8036    'v3
    DbCS_AUTH_GET_RULES_FILE_TIME = 8037
    DbCS_AUTH_GET_COMPRESSED_CURRENT_AUTHS = 8038
    DbCS_AUTH_GET_COMPRESSED_RULES_FILE = 8039
    DbCS_AUTH_IS_ROUTE_ON_SERVER = 8040
    DbCS_AUTH_GET_CURRENT_USER_LEVEL = 8041 'Gets the current user's user level
    DbCS_AUTH_GET_DEFAULT_USER_DATA_NAMES = 8042
    DbCS_AUTH_GET_USER_PREFS = 8043 'Get the user preferences for the current user
    DbCS_AUTH_SET_USER_PREFS = 8044 'Set the user preferences for the current user
    DbCS_AUTH_GET_UPC_DATA = 8045 'Get per user/application/computer data from auth
    DbCS_AUTH_SET_MIN_USER_LOGON_LEVEL = 8046
    DbCS_AUTH_SET_ALL_USER_DATA = 8047 'Set all user data in one fell swoop
    DbCS_AUTH_SET_GRID_DATA = 8048
    DbCS_AUTH_GET_GRID_DATA = 8049
    DbCS_AUTH_WIN_LOGON = 8050
    DbCS_AUTH_GET_ARCHIVE_LOGON_DETAILS = 8051 'Legacy details for winlogon
    DbCS_AUTH_ACTION_VALIDATE_UD = 8052
    DbCS_AUTH_GET_CONFIG_DATA = 8053
    DbCS_AUTH_GET_LOGO = 8054
    DbCS_AUTH_GET_COMBO_LOOKUP = 8055
    DbCS_AUTH_GET_PW_SECURITY_LEVEL = 8056
    DbCS_AUTH_INC_GREEN_VALUES = 8057
    DbCS_AUTH_UPDATE_SEARCH_DATA = 8058
    '----------------------------------------------------------------------


    '/* Learning to use subsystems stuff.. */


    DbCS_L_GET_USER_COUNT = 6500
    ''' <summary>
    ''' The L commands sit numerically below the auth block although they are listed after it; 6500
    ''' to 6506 hold the user commands.
    ''' </summary>
    DbCS_L_GET_USER_N = 6501
    DbCS_L_GET_ALL_USERS = 6502
    DbCS_L_GET_NAMED_USER = 6503
    DbCS_L_ADD_USER = 6504
    DbCS_L_UPDATE_USER = 6505
    DbCS_L_DELETE_USER = 6506


    ''' <summary>
    ''' A second L block restarts at 6600 and runs without gaps to 6680; values 6507 to 6599 are not
    ''' used in this enum.
    ''' </summary>
    DbCS_L_GET_APP_SETTINGS = 6600
    DbCS_L_GET_APP_PERMS = 6601
    ''' <summary>
    ''' The old names in these trailing comments are not members of this enum, so code that uses
    ''' them has to move to the new names.
    ''' </summary>
    DbCS_L_GET_SETTING = 6602       'replaces DbCS_L_GET_APP_PARAM_VALUE
    DbCS_L_GET_PERM = 6603
    DbCS_L_SET_SETTING = 6604       'replaces DbCS_L_SET_APP_PARAM_VALUE
    DbCS_L_SET_PERM = 6605
    DbCS_L_GET_NODE_ID = 6606       'was DbCS_L_GET_APP_NODE_ID
    DbCS_L_GET_GROUP_COUNT = 6607   'was DbCS_L_GET_APP_GROUP_COUNT
    DbCS_L_GET_GROUP_N = 6608       'was DbCS_L_GET_APP_GROUP_N
    DbCS_L_GET_ALL_GROUPS = 6609    'was DbCS_L_GET_APP_ALL_GROUPS
    DbCS_L_GET_NAMED_GROUP = 6610   'was DbCS_L_GET_APP_NAMED_GROUP
    DbCS_L_ADD_GROUP = 6611         'was DbCS_L_ADD_APP_GROUP
    DbCS_L_UPDATE_GROUP = 6612      'was DbCS_L_UPDATE_APP_GROUP
    DbCS_L_DELETE_GROUP = 6613      'was DbCS_L_DELETE_APP_GROUP
    DbCS_L_GET_ENV_LIST = 6614
    DbCS_L_ADD_ENV = 6615
    DbCS_L_ADD_APP = 6616
    DbCS_L_GET_APP = 6617
    DbCS_L_GET_APP_NAMES_FOR_ENV = 6618
    DbCS_L_SET_PARAM_VALUE_FROM_STRING = 6619
    DbCS_L_GET_PARAM_NODE = 6620
    DbCS_L_DELETE_SETTING = 6621    'was DbCS_L_DELETE_PARAMETER
    DbCS_L_GET_PARAM_TREE = 6622
    DbCS_L_DELETE_APP = 6623        'was DbCS_L_DELETE_APPLICATION
    DbCS_L_DELETE_ENV = 6624        'was DbCS_L_DELETE_ENVIRONMENT
    DbCS_L_SET_CUR_USER_FIELD = 6625
    DbCS_L_GET_CUR_USER_FIELD = 6626
    DbCS_L_GET_SERVER_INFO = 6627
    DbCS_L_GET_SERVER_VER = 6628
    DbCS_L_GET_CUR_USER_DETAILS = 6629
    DbCS_L_SET_CUR_USER_PASSWORD = 6630
    DbCS_L_INC_GREEN_VALUE = 6631
    DbCS_L_SET_GREEN_VALUE = 6632
    DbCS_L_GET_GREEN_DATA = 6633
    DbCS_L_INIT_GREEN_DATA = 6634
    DbCS_L_RESET_GREEN_ADHOC = 6635
    DbCS_L_GET_USERNAME_FROM_SIDSTR = 6636

    'was DbCS_L_GET_APP_USER_DATA
    DbCS_L_GET_USER_APP_XML = 6637
    'was DbCS_L_GET_APP_USER_NAMED_DATA
    DbCS_L_GET_USER_APP_SETTING = 6638
    'was DbCS_L_SET_APP_USER_DATA
    DbCS_L_SET_USER_APP_XML = 6639

    DbCS_L_ADD_USER_ENV = 6640
    DbCS_L_DELETE_USER_ENV = 6641
    DbCS_L_SET_APP_SCHEMA = 6642
    DbCS_L_GET_APP_SCHEMA = 6643
    DbCS_L_GET_SCHEMA_LIST = 6644
    DbCS_L_GET_MASTER_ENV_XML = 6645

    DbCS_L_GET_APP_XML = 6646
    DbCS_L_SET_APP_XML = 6647

    DbCS_L_GET_USERS_XML = 6648         'was DbCS_L_GET_APP_USERS
    DbCS_L_GET_USER_XML = 6649          'was DbCS_L_GET_APP_USER
    DbCS_L_SET_USER_DETAILS = 6650
    DbCS_L_SET_USER_OPTIONS = 6651
    DbCS_L_SET_USER_XML = 6652          'was DbCS_L_SET_APP_USER XML
    DbCS_L_IMPORT_APP_SCHEMA = 6653         'was DbCS_L_IMPORT_ENV_SETTINGS
    DbCS_L_SET_USER_PASSWORD = 6654
    DbCS_L_SET_USERS_XML = 6655
    DbCS_L_GET_ENV_DESC = 6656
    DbCS_L_SET_ENV_DESC = 6657
    DbCS_L_GET_CAL_XML = 6658
    DbCS_L_SET_USER_CAL_COUNT = 6659
    DbCS_L_GET_APP_USERS_XML = 6660
    DbCS_L_SET_USER_APP_SETTING = 6661
    DbCS_L_LOGOFF_OTHER = 6662

    '/* How settings and parameters should work.. */
    DbCS_L_GET_PW_RULES = 6663
    DbCS_L_SET_USER_APP_BRANCH_XML = 6664
    DbCS_L_SET_PW_RULES = 6665
    DbCS_L_GET_CU_DEFAULT_ENV = 6666
    DbCS_L_SET_CU_DEFAULT_ENV = 6667
    DbCS_L_GET_CU_DEFAULT_LANG = 6668
    DbCS_L_SET_CU_DEFAULT_LANG = 6669
    DbCS_L_GET_CU_FIELD_EX = 6670
    DbCS_L_GET_SID_ENV = 6671
    DbCS_L_GET_CUR_ENV = 6672
    DbCS_L_SET_CUR_ENV = 6673
    'wrongly named initially!
    DbCS_L_SET_CU_APP_BRANCH_XML = 6674
    DbCS_L_GET_APP_SERVER_LIST_XML = 6675
    DbCS_L_SET_APP_SERVER_LIST_XML = 6676

    'Used to get the XML file for the APPDEFINES table
    DbCS_L_GET_LUS_XML = 6677
    'Issue command to Auth server to rebuild LUS tokens in the APPDEFINES table
    DbCS_L_REBUILD_LUS_TOKENS = 6678
    'Issue command to clear any old cached connections.
    DbCS_L_CLEAR_OLD_CONNECTIONS = 6679

    '/* kick off all users on the system except the current one.. and some sockets on which
    'no user is defined */
    DbCS_L_KICK_USERS = 6680

End Enum
