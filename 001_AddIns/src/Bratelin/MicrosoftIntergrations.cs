// The product's business library types that the add-ins use (Bratelin.Business.ReportsAndCommunication),
// written from their callers with only the members they use.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using HtmlAgilityPack;

namespace Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.SharedConstants
{
    // Word, Excel and Outlook are the names the add-ins pass; they are the EBMS* members under other names.
    public enum AddInType { EBMSWord = 1, EBMSExcel = 2, EBMSOutlook = 3, EBMSReporting = 4, Word = EBMSWord, Excel = EBMSExcel, Outlook = EBMSOutlook }
    /// <summary>
    /// Keys of AddInManager.LoadedValues; OfficeIntergrations.Load copies each key the server
    /// returns into that dictionary. Only Version is given a number, so the members run 1 to 5 in
    /// the order written.
    /// </summary>
    public enum LoadedValues { Version = 1, UserID, HasAccessToBookings, DocumentManagement, GLSecurityCodes }
    public enum Result { Success = 0, Error = 1 }
    public enum EmailFlag { Incoming = 1, Outgoing = 2 }
    public enum VersionController { None = 0 }
    /// <summary>
    /// Numbered 1 to 7 in the order written; OfficeIntergrations.Special sends the member together
    /// with a ParameterCollection built from name/value pairs.
    /// </summary>
    public enum SpecialActions { GetUSIDefinedDatamap = 1, GetBookableOutlookSpaces, GetSuggestedTimes, GetHeadingsTable, GetRelatedSubHeadingsTable, GetDocumentModel, RetrieveTable }
    /// <summary>
    /// Sent by OfficeIntergrations.Outlook. Each action except GetPostToMeetingsInfo expects a
    /// string reply; GetPostToMeetingsInfo is sent directly and expects a list of tables.
    /// </summary>
    public enum OutlookActionID { CancelAppointment = 1, CancelMeeting, SaveMeetingRequest, SaveAppointmentRequest, GetPostToMeetingsInfo }
    /// <summary>
    /// Sent through ServerCall.UpdateFromExcel, with a spreadsheet model as the payload.
    /// </summary>
    public enum ExcelActionID { GetEBMSSpreadsheetData = 1, GetEV740SheetSpecs, PostJournalEntries, UpdateEconomicImpact }
    /// <summary>
    /// Extensions.Encrypt uses the member's name, not its number, as the key text, so renaming
    /// DocumentAPI changes every encrypted value.
    /// </summary>
    public enum EncryptionKeys { DocumentAPI = 1 }
}

namespace Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations
{
    /// <summary>Named arguments of a server call (names from AddIns.Constants.Parameters).</summary>
    public class ParameterCollection : Dictionary<string, object> { }

    /// <summary>A document kept in Bratelin (the name GARSAZADocumentModel is the same model; USIDocumentModel derives from it).</summary>
    public class GARSAZADocumentModel
    {
        /// <summary>
        /// A Sequence of 0 marks an unknown document: GetUSIDocumentModel returns a fresh model
        /// when it can't resolve a name, and IsWordMergeTemplateDocument requires a value above 0.
        /// </summary>
        public int Sequence { get; set; }
        public int VersionSequence { get; set; }
        public int SpecialKey { get; set; }
        public string Class { get; set; } = string.Empty;
        public string Status { get; set; } = string.Empty;
        public string Description { get; set; } = string.Empty;
        public string Subject { get; set; } = string.Empty;
        public string StockType { get; set; } = string.Empty;
        public string OrganizationCode { get; set; } = string.Empty;
        public string CheckedOutTo { get; set; } = string.Empty;
        public string Account { get; set; } = string.Empty;
        public int Event { get; set; }
        public int Function { get; set; }
        public int Quote { get; set; }
        public int Meeting { get; set; }
        public int Opportunity { get; set; }
        public bool IsVersionControl { get; set; }
        /// <summary>
        /// Compares CheckedOutTo with the user ID that OfficeIntergrations.Load placed in
        /// AddInManager, ignoring case, so "jsmith" and "JSMITH" match.
        /// </summary>
        public bool IsUsersDocument() { return string.Equals(CheckedOutTo, AddIns.AddInManager.GetLoadedValue(SharedConstants.LoadedValues.UserID), StringComparison.OrdinalIgnoreCase); }
        /// <summary>
        /// The &amp;&amp; stops at IsVersionControl, so the loaded user ID is read only for
        /// version-controlled documents.
        /// </summary>
        public bool IsVersonControlledToUser() { return IsVersionControl && IsUsersDocument(); }
    }

    /// <summary>
    /// Adds no members. OfficeIntergrations caches and returns this type, and
    /// Extensions.GetGARSAZADocumentModel hands it back as the base type.
    /// </summary>
    public class USIDocumentModel : GARSAZADocumentModel { }

    public class USIAttachmentDocument
    {
        public string Name { get; set; }
        public byte[] Data { get; set; }
        public USIAttachmentDocument() { }
        public USIAttachmentDocument(string name, byte[] data) { Name = name; Data = data; }
    }

    public class USIEmailDocument
    {
        /// <summary>
        /// AddEmailsToFolder sends the whole object for each email, and OrganizationCode chooses
        /// the org the import goes to.
        /// </summary>
        public string Subject, OrganizationCode, EmailSubject, FromName, FromEmail, Body, HTMLBody, Sensitivity;
        public List<string> ToAddress, CCAddress, BCCAddres;
        public SharedConstants.EmailFlag Flag;
        public DateTime Stamp;
        /// <summary>
        /// Only Attachments starts as an empty list; the three address lists stay null until a
        /// caller assigns them.
        /// </summary>
        public List<USIAttachmentDocument> Attachments = new List<USIAttachmentDocument>();
        public int Heading, Subheading, Event, Order, Exhibitor, Function, Invoice, Meeting, Opportunity, Quote, Contract, Suite, Voucher;
        public string OrderType, Account, Contact, Project, ProjectDesig;
    }

    public class AttachmentData
    {
        /// <summary>
        /// Set only by the constructor. ReplaceAttachmentInEmailBody matches attachments by Name,
        /// and checks saved ones by object identity.
        /// </summary>
        public int Index { get; private set; }
        public string Name { get; private set; }
        public byte[] Data { get; private set; }
        public AttachmentData(int index, string name, byte[] data) { Index = index; Name = name; Data = data; }
    }

    public static class HtmlConversionUtility
    {
        /// <summary>
        /// Encodes the text first, then turns CRLF into LF before turning LF into &lt;br/&gt;, so
        /// "a\r\nb" becomes "a&lt;br/&gt;b" with one break, not two; null text gives an empty div.
        /// </summary>
        public static string WrapPlainTextInHtml(string text, string fontName, int fontSize)
        {
            var encoded = System.Net.WebUtility.HtmlEncode(text ?? string.Empty).Replace("\r\n", "\n").Replace("\n", "<br/>");
            // fontSize is written in points, so ("Calibri", 11) gives font-size:11pt.
            return string.Format("<html><body><div style=\"font-family:{0};font-size:{1}pt\">{2}</div></body></html>", fontName, fontSize, encoded);
        }

        /// <summary>Points the body's cid: images at the attachments (inline as data: URIs); images of attachments not in the saved list are dropped.</summary>
        public static string ReplaceAttachmentInEmailBody(string html, IList<AttachmentData> attachments, IList<AttachmentData> savedAttachments)
        {
            // Null or empty HTML is returned as it came, without parsing.
            if (string.IsNullOrEmpty(html)) return html;
            var doc = new HtmlDocument();
            doc.LoadHtml(html);
            // Only img elements whose src starts with "cid:" are touched. HtmlAgilityPack returns
            // null rather than an empty list when nothing matches, so the next line returns the
            // input HTML unchanged.
            var images = doc.DocumentNode.SelectNodes("//img[starts-with(@src,'cid:')]");
            if (images == null) return html;
            foreach (var img in images)
            {
                // Drops the four characters of "cid:" and keeps the part before '@', so
                // "cid:logo.png@01AB" looks for an attachment named "logo.png", compared without
                // case.
                var cid = img.GetAttributeValue("src", "").Substring(4);
                var name = cid.Split('@')[0];
                var found = attachments.FirstOrDefault(a => string.Equals(a.Name, name, StringComparison.OrdinalIgnoreCase));
                // AttachmentData doesn't override Equals, so Contains checks identity:
                // savedAttachments must hold the same instances as attachments. Any image with no
                // match, or whose match wasn't saved, is removed from the body.
                if (found != null && savedAttachments.Contains(found))
                    img.SetAttributeValue("src", "data:image;base64," + Convert.ToBase64String(found.Data));
                else
                    img.Remove();
            }
            // Returns the reparsed document, so even kept parts come out in HtmlAgilityPack's
            // serialization.
            return doc.DocumentNode.OuterHtml;
        }
    }

    public static class DebugUtility
    {
        /// <summary>
        /// CallerMemberName fills caller with the calling method's name when no argument is given,
        /// so a bare LogFunctionEntry() logs "Enter" under that name.
        /// </summary>
        public static void LogFunctionEntry([System.Runtime.CompilerServices.CallerMemberName] string caller = "")
        {
            AddIns.Log.WriteVerboseLog("Enter", caller);
        }
    }
}

namespace Bratelin.Business.ReportsAndCommunication.Services.Utils
{
    using System.Windows.Forms;
    using VB = Microsoft.VisualBasic;

    /// <summary>The Visual Basic helpers the Excel add-in calls as Utils.X.</summary>
    public static class Utils
    {
        public const string vbCrLf = "\r\n";
        public const string Tab = "\t";
        /// <summary>
        /// Convert.ToString(null) yields an empty string, so a null title shows an empty caption.
        /// </summary>
        public static DialogResult MsgBox(object prompt, MessageBoxButtons buttons = MessageBoxButtons.OK, object title = null)
        {
            return MessageBox.Show(Convert.ToString(prompt), Convert.ToString(title), buttons);
        }
        /// <summary>
        /// Positions are 1-based, as in Visual Basic: Mid("abcdef", 2, 3) returns "bcd".
        /// </summary>
        public static string Mid(string text, int start) { return VB.Strings.Mid(text, start); }
        public static string Mid(string text, int start, int length) { return VB.Strings.Mid(text, start, length); }
        /// <summary>
        /// Packs red into the low byte: RGB(255, 0, 0) is 255 and RGB(0, 0, 255) is 16711680 (255 ×
        /// 65536).
        /// </summary>
        public static int RGB(int red, int green, int blue) { return VB.Information.RGB(red, green, blue); }
        /// <summary>
        /// Both parts are evaluated before the call, unlike the ?: operator, and the result is an
        /// object the caller must cast.
        /// </summary>
        public static object IIf(bool expression, object truePart, object falsePart) { return expression ? truePart : falsePart; }
        public static bool IsDate(object value) { return VB.Information.IsDate(value); }
    }
}
