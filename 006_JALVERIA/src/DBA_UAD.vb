''' <summary>
''' Flag values, each a distinct power of two, so they can be combined with Or into one bitmask.
''' </summary>
Public Enum DBA_UAD
    UAD_HAS_TAG_FILE = 1
    UAD_BLOB_AS_FILES = 2
    UAD_BLOB_AS_HANDLE = 4
    UAD_FTS_AS_FILE = 8
    UAD_FTS_AS_HANDLE = 16
End Enum
