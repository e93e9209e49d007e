using System;
using System.Collections.Generic;

namespace DbCapCommon
{
    /// <summary>
    /// Name checks for profiles, header tags and line columns (they become SQL table and column
    /// names), and the event log of the service.
    /// </summary>
    public static class Globals
    {
        // Reserved words of the SQL Server database.
        private static readonly HashSet<string> m_dbasekeywords = new HashSet<string>((
            "ADD ALL ALTER AND ANY AS ASC AUTHORIZATION BACKUP BEGIN BETWEEN BREAK BROWSE BULK BY CASCADE CASE CHECK " +
            "CHECKPOINT CLOSE CLUSTERED COALESCE COLLATE COLUMN COMMIT COMPUTE CONSTRAINT CONTAINS CONTAINSTABLE CONTINUE " +
            "CONVERT CREATE CROSS CURRENT CURRENT_DATE CURRENT_TIME CURRENT_TIMESTAMP CURRENT_USER CURSOR DATABASE DBCC " +
            "DEALLOCATE DECLARE DEFAULT DELETE DENY DESC DISK DISTINCT DISTRIBUTED DOUBLE DROP DUMP ELSE END ERRLVL ESCAPE " +
            "EXCEPT EXEC EXECUTE EXISTS EXIT EXTERNAL FETCH FILE FILLFACTOR FOR FOREIGN FREETEXT FREETEXTTABLE FROM FULL " +
            "FUNCTION GOTO GRANT GROUP HAVING HOLDLOCK IDENTITY IDENTITY_INSERT IDENTITYCOL IF IN INDEX INNER INSERT " +
            "INTERSECT INTO IS JOIN KEY KILL LEFT LIKE LINENO LOAD MERGE NATIONAL NOCHECK NONCLUSTERED NOT NULL NULLIF OF " +
            "OFF OFFSETS ON OPEN OPENDATASOURCE OPENQUERY OPENROWSET OPENXML OPTION OR ORDER OUTER OVER PERCENT PIVOT PLAN " +
            "PRECISION PRIMARY PRINT PROC PROCEDURE PUBLIC RAISERROR READ READTEXT RECONFIGURE REFERENCES REPLICATION " +
            "RESTORE RESTRICT RETURN REVERT REVOKE RIGHT ROLLBACK ROWCOUNT ROWGUIDCOL RULE SAVE SCHEMA SELECT " +
            "SESSION_USER SET SETUSER SHUTDOWN SOME STATISTICS SYSTEM_USER TABLE TABLESAMPLE TEXTSIZE THEN TO TOP TRAN " +
            "TRANSACTION TRIGGER TRUNCATE TRY_CONVERT TSEQUAL UNION UNIQUE UNPIVOT UPDATE UPDATETEXT USE USER VALUES " +
            "VARYING VIEW WAITFOR WHEN WHERE WHILE WITH WRITETEXT").Split(' '), StringComparer.OrdinalIgnoreCase);

        // Names the capture system keeps for itself: its queue table and that table's columns.
        private static readonly HashSet<string> m_dbcapturekeywords = new HashSet<string>(
            new string[] { "Queue", "doc_id", "profile" }, StringComparer.OrdinalIgnoreCase);

        public static bool IsDBaseKeyword(string strname)
        {
            return strname != null && m_dbasekeywords.Contains(strname.Trim());
        }

        public static bool IsDBCaptureKeyword(string strname)
        {
            return strname != null && m_dbcapturekeywords.Contains(strname.Trim());
        }

        /// <summary>
        /// First character a letter, _, $ or #; the rest letters, digits, _, $ or #; no spaces;
        /// at most 128 bytes; single-byte (ASCII) characters only.
        /// </summary>
        public static bool SQLNameSequenceIsValid(string strname)
        {
            if (string.IsNullOrEmpty(strname) || strname.Length > 128)
                return false;
            for (int i = 0; i < strname.Length; i++)
            {
                char c = strname[i];
                bool bvalid = (c >= 'A' && c <= 'Z') || (c >= 'a' && c <= 'z') || c == '_' || c == '$' || c == '#'
                    || (i > 0 && c >= '0' && c <= '9');
                if (!bvalid)
                    return false;
            }
            return true;
        }

        /// <summary>
        /// A profile name prefixes the names of its tables, so it follows the same rules.
        /// </summary>
        public static bool SQLTablePrefixSequenceIsValid(string strname)
        {
            return SQLNameSequenceIsValid(strname);
        }

        public static void LogServerEvent(string strevent, bool binformation, int nlevel)
        {
            Console.WriteLine("{0:yyyy-MM-dd HH:mm:ss} {1}{2} {3}", DateTime.Now, binformation ? "I" : "E", nlevel, strevent);
        }
    }
}
