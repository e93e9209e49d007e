''' <summary>
''' Friend, so it is visible only inside this assembly; port is held as text, not as a number.
''' </summary>
Friend Structure ArchServer
    Dim host As String
    Dim port As String
    Dim desc As String
End Structure

''' <summary>
''' A link joins a field of one document to a field of another; documents are given by name and
''' fields by Integer.
''' </summary>
Public Structure DBALink
    Dim srcDoc As String
    Dim srcField As Integer
    Dim destDoc As String
    Dim destField As Integer
    Dim desc As String
End Structure

''' <summary>
''' As a Structure, a new EEntry holds 0 in every Integer, so type reads as unknown and sysErr as
''' user. Its strings start as Nothing, not "".
''' </summary>
Public Structure EEntry
    Dim id As Integer                    '/* An integer to uniquely identify this particular error,
    '                                    should match the index in the file */
    Dim type As Integer                  '/* An integer type, 0 = unknown, but no others yet defined */
    Dim sysErr As Integer                '/* A system error level, 0 = user, 1 = system */
    Dim ETime As DateTime       '/* Logged date and time, in windows SYSTEMTIME format */
    Dim user As String          '/* User name/SID who caused the error */
    Dim ip As Integer                    '/* Logged IP address */
    Dim port As Integer                  '/* Logged port */
    Dim linkID As Integer                '/* An index number to a related event */
    Dim linkFile As Integer              '/* A file number */
    Dim BLOB As Integer                  '/* A blob number to potentially view */
    Dim msg As String           '/* The message itself, null terminated */
    Dim msgID As Integer                 '/* Local support team reference number for this message, filled in by the front end */
    '/* The following 2 values not stored in the physical file... */
    Dim msgEnd As Boolean                '/* TRUE if this message is from the server, FALSE if not - the NFS has to use this, SFS will never have a TRUE state for it */
    Dim timeTaken As Integer             '/* Time taken after this messages was created before the next message, or now, in seconds */
End Structure

Public Structure EHeader
    Dim version As Integer               '/* File version, should always be 1 until we do another release - hmm, we won't for about 10 years (hopefully) */
    Dim type As Integer                  '/* File type, error file format is 0 */
    Dim fileID As Integer                '/* FEID for this file.  0 is daily error file, all others are internal FEID numbers */
    Dim maxSlots As Integer              '/* As used internally */
    Dim nextPos As Integer               '/* As used internally - don't mess with these! */
    Dim nextID As Integer                '/* Driven from the DB. */
    Dim byteSwap As Boolean              '/* Set if this structure is byteswapped, the functions are designed to work with either machine or non-machine formats only by loading and keeping the flag set according to the type */
End Structure

Public Structure IEEntry
    Dim name As String
    Dim size As Integer
    Dim fdate As String
End Structure

Public Structure accessLevelStruct
    Dim administrator As Boolean
    ''' <summary>
    ''' In a new accessLevelStruct, documents is Nothing. Copying the structure copies only the
    ''' array reference, so both copies share one array.
    ''' </summary>
    Dim documents() As Integer
    Dim description As String
    Dim oldIndex As Integer
End Structure
