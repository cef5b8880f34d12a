/*
 * Small helpers shared across the add-ins: emptiness checks, list building, comma-list and
 * DataTable IN-filter strings, document-model lookup through IServerAccess, and the symmetric
 * encryption of document API arguments. CreateInList and AsList turn code lists into and out of
 * comma text, and CreateInListFilter builds on the quoted form. Encrypt and Decrypt both derive
 * their cipher from the same key text in Cipher, so a value decrypts only with the key text it was
 * encrypted with.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using AddIns.DTO;
using Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations;
using Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.SharedConstants;

namespace AddIns
{
    /// <summary>Helpers 001 and the VB parts call (as AddIns.Extensions.X or as extensions).</summary>
    public static class Extensions
    {
        /// <summary>
        /// Untyped overload for collections without a generic interface; true as soon as the
        /// enumerator yields a first element.
        /// </summary>
        public static bool HasItems(IEnumerable items) { return items != null && items.GetEnumerator().MoveNext(); }
        public static bool HasItems<T>(this IEnumerable<T> items) { return items != null && items.Any(); }
        internal static bool HasItems(this System.Text.RegularExpressions.GroupCollection groups) { return groups != null && groups.Count > 0; }
        internal static bool IsConstructed(this object value) { return value != null; }

        public static bool IsNullOrEmpty(this string value) { return string.IsNullOrEmpty(value); }
        public static bool IsNotNullOrEmpty(this string value) { return !string.IsNullOrEmpty(value); }
        public static bool IsNullOrWhiteSpace(this string value) { return string.IsNullOrWhiteSpace(value); }
        public static bool IsNotNullOrWhitespace(this string value) { return !string.IsNullOrWhiteSpace(value); }

        public static List<T> CreateList<T>(this T item) { return new List<T> { item }; }
        /// <summary>
        /// The as cast leaves target null when source has another type, and the method returns
        /// false.
        /// </summary>
        public static bool TryCastFrom<T>(ref T target, object source) where T : class { target = source as T; return target != null; }
        public static byte[] GetFileBytes(this string path) { return File.ReadAllBytes(path); }

        /// <summary>"a,b" or, quoted, "'a','b'" (quotes doubled inside values).</summary>
        public static string CreateInList(this IEnumerable<string> values, bool quote)
        {
            // With quote, each value is wrapped and inner quotes are doubled, so ["O'Neil", "A"]
            // gives "'O''Neil','A'" and a null value gives ''. Without quote the values are joined
            // as they are; a null sequence gives "".
            return string.Join(",", (values ?? Enumerable.Empty<string>()).Select(v => quote ? "'" + (v ?? "").Replace("'", "''") + "'" : v));
        }
        /// <summary>The inverse of CreateInList(false).</summary>
        public static IList<string> AsList(this string value)
        {
            // Empty entries are dropped before trimming, so "a,,b" gives [a, b] but "a, ,b" gives
            // [a, "", b].
            return (value ?? "").Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries).Select(v => v.Trim()).ToList();
        }
        /// <summary>A DataTable filter "COLUMN IN ('a','b')"; an empty list gives an empty filter.</summary>
        public static string CreateInListFilter(this IList<string> values, string column)
        {
            // ["A", "B"] with "CODE" gives "CODE IN ('A','B')". A null or empty list gives "",
            // which GetTableDatamap's DataView treats as no filter.
            return values.HasItems() ? string.Format("{0} IN ({1})", column, values.CreateInList(true)) : string.Empty;
        }

        public static bool IsWordMergeTemplateDocument(this USIDocumentModel document)
        {
            // Null-safe. Requires a known document (Sequence above 0) before DocumentUtil looks at
            // its subject.
            return document != null && document.Sequence > 0 && Util.DocumentUtil.IsTemplateSubject(document);
        }

        public static GARSAZADocumentModel GetGARSAZADocumentModel(this Interfaces.IServerAccess access, string name, bool useCache = true)
        {
            return access.GetUSIDocumentModel(name, useCache);
        }

        // The document API's argument encoding: TripleDES (ECB, PKCS7) with the MD5 of the key's text, as URL-safe base64.
        public static string Encrypt(this int value, EncryptionKeys key) { return value.ToString().Encrypt(key); }
        /// <summary>
        /// The key text is the enum member's name, so EncryptionKeys.DocumentAPI encrypts with
        /// "DocumentAPI".
        /// </summary>
        public static string Encrypt(this string value, EncryptionKeys key) { return value.Encrypt(key.ToString()); }
        public static string Encrypt(this string value, string key)
        {
            using (var des = Cipher(key))
            {
                var data = Encoding.UTF8.GetBytes(value ?? string.Empty);
                // Makes the base64 URL-safe by mapping '+' to '-' and '/' to '_'; '=' padding is
                // kept.
                return Convert.ToBase64String(des.CreateEncryptor().TransformFinalBlock(data, 0, data.Length)).Replace('+', '-').Replace('/', '_');
            }
        }
        public static string Decrypt(this string value, string key)
        {
            // Null or empty input returns "" without decrypting, even though Encrypt("") itself
            // produces a non-empty block.
            if (string.IsNullOrEmpty(value)) return string.Empty;
            using (var des = Cipher(key))
            {
                // Reverses Encrypt's character substitution before base64 decoding.
                var data = Convert.FromBase64String(value.Replace('-', '+').Replace('_', '/'));
                return Encoding.UTF8.GetString(des.CreateDecryptor().TransformFinalBlock(data, 0, data.Length));
            }
        }
        static TripleDES Cipher(string key)
        {
            var des = TripleDES.Create();
            // MD5 yields 16 bytes, a valid two-key TripleDES key; a null key hashes as empty text.
            using (var md5 = MD5.Create()) des.Key = md5.ComputeHash(Encoding.UTF8.GetBytes(key ?? string.Empty));
            // ECB uses no IV, so the same value and key always give the same text, which lets
            // encrypted arguments be compared or reused.
            des.Mode = CipherMode.ECB;
            des.Padding = PaddingMode.PKCS7;
            return des;
        }
    }
}
