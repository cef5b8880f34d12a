// A stand-in for the back-end server's document API (DocumentServer): document models, check-in/out, and Word merge-template wildcards.
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Security.Cryptography;
using System.Text;

namespace EbmsServer
{
    public static partial class Server
    {
        static void RegisterDocuments()
        {
            Handlers["CheckInDocument"] = r => StoreDocument(Decrypt(r.S(0)), Decrypt(r.S(1)), Decrypt(r.S(2)), true);
            Handlers["UpdateDocData"] = r => StoreDocument(Decrypt(r.S(0)), Decrypt(r.S(1)), Decrypt(r.S(2)), false);
            Handlers["CheckOutDocument"] = r => CheckOut(Decrypt(r.Query["astrEncryptedDocSeqkey"]), Decrypt(r.Query["astrEncryptedDocClass"]), Decrypt(r.Query["astrEncryptedLocation"]));
            Handlers["UndoCheckOut"] = r => Exec("UPDATE MM420 SET MM420_STATUS = 'CI', MM420_CHECKED_OUT_BY = '' WHERE MM420_DOC_SEQ = @p0 AND MM420_DOC_CLASS = @p1 AND MM420_STATUS = 'CO'",
                int.Parse(Decrypt(r.S(0))), Decrypt(r.S(1))) > 0;
            Handlers["GetWildcardSources"] = r => Objects("SELECT ID, DESCRIPTION AS Description, TYPE AS Type FROM MERGE_SOURCES WHERE ORG_CODE = @p0 ORDER BY TYPE, ID", r.S(0));
            Handlers["GetWildcards"] = r => Objects("SELECT ID, COLUMN_NAME AS ColumnName, DESCRIPTION AS Description, SOURCE_ID AS SourceID, SOURCE_TYPE AS SourceType, " +
                "DETAIL_TYPE AS DetailType, CONTROL_TYPE AS ControlType FROM MERGE_WILDCARDS WHERE SOURCE_ID = @p0 AND SOURCE_TYPE = @p1 AND (@p2 = '' OR DETAIL_TYPE = @p2) ORDER BY ID",
                r.I(1), r.I(2), r.S(3));
        }

        /// <summary>The USIDocumentModel the client reads; an unknown file gives an empty model with Sequence 0.</summary>
        static object DocumentModel(DataRow d)
        {
            if (d == null) return new { Sequence = 0, Class = "", Status = "" };
            return new
            {
                Sequence = d["MM420_DOC_SEQ"], Class = d["MM420_DOC_CLASS"], OrganizationCode = d["MM420_ORG_CODE"], FileName = d["MM420_FILE_NAME"],
                Description = d["MM420_DESC"], Subject = d["MM420_SUBJECT"], Status = d["MM420_STATUS"], CheckedOutTo = d["MM420_CHECKED_OUT_BY"],
                Event = d["MM420_EVENT"], Function = d["MM420_FUNCTION"], Account = d["MM420_ACCOUNT"], Meeting = d["MM420_MEETING"],
                Opportunity = d["MM420_OPPORTUNITY"], Quote = d["MM420_QUOTE"], SpecialKey = d["MM420_SPECIAL_KEY"], VersionSequence = d["MM420_VERSION_SEQ"],
                StockType = d["MM420_STOCK_TYPE"], IsVersionControl = (string)d["MM420_VERSION_CONTROLLED"] == "Y",
            };
        }

        /// <summary>A table as the list of its rows, for replies the client reads as a list of objects.</summary>
        static List<Dictionary<string, object>> Objects(string sql, params object[] args) =>
            Query(sql, args).Rows.Cast<DataRow>().Select(r => r.Table.Columns.Cast<DataColumn>().ToDictionary(c => c.ColumnName, c => r[c])).ToList();

        static DataRow Document(string seq, string cls)
        {
            int n;
            return int.TryParse(seq, out n) ? Row("SELECT * FROM MM420 WHERE MM420_DOC_SEQ = @p0 AND MM420_DOC_CLASS = @p1", n, cls) : null;
        }

        /// <summary>The refusal for a document checked out to another user; null where the user may have it.</summary>
        static string CheckedOutToOther(DataRow d) => (string)d["MM420_STATUS"] == "CO" && !((string)d["MM420_CHECKED_OUT_BY"]).Equals(CurrentUser, StringComparison.OrdinalIgnoreCase)
            ? "The document is checked out to " + d["MM420_CHECKED_OUT_BY"] + "." : null;

        static string StoreDocument(string seq, string cls, string base64, bool checkIn)
        {
            var d = Document(seq, cls);
            if (d == null) return "Document " + cls + seq + " was not found.";
            if (checkIn && (string)d["MM420_STATUS"] != "CO") return "ALREADY CHECKED IN";
            if (CheckedOutToOther(d) is string other) return other;
            Convert.FromBase64String(base64);
            Exec("UPDATE MM420 SET MM420_DATA = @p0, MM420_STATUS = CASE WHEN @p3 = 1 THEN 'CI' ELSE MM420_STATUS END, " +
                 "MM420_CHECKED_OUT_BY = CASE WHEN @p3 = 1 THEN '' ELSE MM420_CHECKED_OUT_BY END WHERE MM420_DOC_SEQ = @p1 AND MM420_DOC_CLASS = @p2",
                 base64, d["MM420_DOC_SEQ"], cls, checkIn);
            return "SUCCESS";
        }

        static object CheckOut(string seq, string cls, string location)
        {
            var d = Document(seq, cls);
            if (d == null) return new { Result = "Document " + cls + seq + " was not found.", Data = "", Document = DocumentModel(null) };
            if (CheckedOutToOther(d) is string other) return new { Result = other, Data = "", Document = DocumentModel(d) };
            Exec("UPDATE MM420 SET MM420_STATUS = 'CO', MM420_CHECKED_OUT_BY = @p0, MM420_LOCATION = @p1 WHERE MM420_DOC_SEQ = @p2 AND MM420_DOC_CLASS = @p3",
                 CurrentUser, location, d["MM420_DOC_SEQ"], cls);
            d = Document(seq, cls);
            return new { Result = "SUCCESS", Data = d["MM420_DATA"], Document = DocumentModel(d) };
        }

        /// <summary>Undoes the client's Encrypt(EncryptionKeys.DocumentAPI): TripleDES-ECB under the MD5 of the key text, URL-safe base64 of UTF-8. Plain text passes through.</summary>
        static string Decrypt(string text)
        {
            try
            {
                var key = Setting("DocumentKey");
                using (var des = new TripleDESCryptoServiceProvider { Key = MD5.Create().ComputeHash(Encoding.UTF8.GetBytes(key)), Mode = CipherMode.ECB })
                {
                    var bytes = Convert.FromBase64String(text.Replace('-', '+').Replace('_', '/'));
                    return Encoding.UTF8.GetString(des.CreateDecryptor().TransformFinalBlock(bytes, 0, bytes.Length));
                }
            }
            catch (Exception) { return text; }
        }
    }
}
