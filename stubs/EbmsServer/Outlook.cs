// A stand-in for the back-end server's Outlook calls: special actions (spaces, suggested times, headings, user datamaps),
// updates from Outlook (meetings, appointments) and filing e-mails with their attachments.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Linq;
using Newtonsoft.Json.Linq;

namespace EbmsServer
{
    public static partial class Server
    {
        static readonly Dictionary<string, Func<string, JToken, object>> Actions = new Dictionary<string, Func<string, JToken, object>>(StringComparer.OrdinalIgnoreCase);

        static void RegisterOutlook()
        {
            Handlers["HandleSpecialAction"] = r => Action("Special", r[1])(r.S(0), r[2]);
            Handlers["UpdateFromOutlook"] = r => Action("Outlook", r[0])(P(r[1], "OrgCode"), r[1]);
            Handlers["ImportEmailAndAttachments"] = r => ImportEmail(r.S(0), r[1]);

            Actions["GetBookableOutlookSpaces"] = (org, p) => Query("SELECT EV800_SPACE_CODE, EV800_SPACE_DESC FROM EV800 WHERE EV800_ORG_CODE = @p0 AND EV800_BOOKABLE = 'Y' " +
                "AND (@p1 = '' OR (',' || @p1 || ',') LIKE ('%,' || EV800_SPACE_CODE || ',%') OR EV800_SPACE_CODE = @p2) ORDER BY 1", org, P(p, "SpaceCode"), P(p, "Code"));
            Actions["GetSuggestedTimes"] = (org, p) => SuggestedTimes(org, P(p, "SpaceCode"), D(P(p, "StartDate")), D(P(p, "EndDate")), D(P(p, "StartTime")), D(P(p, "EndTime")));
            Actions["GetHeadingsTable"] = (org, p) => Query("SELECT MM442_HDG_SEQ, MM442_HDG_DESC FROM MM442 WHERE MM442_ORG_CODE = @p0 AND MM442_PARENT_SEQ = 0 " +
                "AND (MM442_SUBJECT = '' OR MM442_SUBJECT = @p1) ORDER BY 1", org, P(p, "documentSubject"));
            Actions["GetRelatedSubHeadingsTable"] = (org, p) => Query("SELECT MM442_HDG_SEQ, MM442_HDG_DESC FROM MM442 WHERE MM442_ORG_CODE = @p0 AND MM442_PARENT_SEQ = @p1 " +
                "AND MM442_PARENT_SEQ <> 0 AND (MM442_SUBJECT = '' OR MM442_SUBJECT = @p2) ORDER BY 1", org, int.Parse("0" + P(p, "DocHeading")), P(p, "documentSubject"));
            Actions["GetUSIDefinedDatamap"] = (org, p) => (P(p, "DataMapID") == "11" ? Query("SELECT CODE, DESCRIPTION FROM SENSITIVITY")
                : Query("SELECT ER130_ORD_SUBTYP, ER130_DESC FROM ER130 WHERE ER130_ORG_CODE = @p0 AND @p1 = '118'", org, P(p, "DataMapID")))
                .Rows.Cast<DataRow>().ToDictionary(x => x[0].ToString(), x => x[1].ToString());
            Actions["GetDocumentModel"] = (org, p) => DocumentModel(Document(P(p, "DocSeq"), P(p, "DocClass")));
            Actions["RetrieveTable"] = (org, p) => Query(P(p, "SQL"));

            Actions["CancelOutlookAppointment"] = (org, p) => Exec("UPDATE EV200 SET EV200_EVT_STATUS = '90' WHERE EV200_ORG_CODE = @p0 AND EV200_EVT_ID = @p1", org, P(p, "EventID")) > 0
                ? "" : "Event " + P(p, "EventID") + " was not found in organization " + org + ".";
            // The client sends only the meeting's global appointment id: the appointment posted under it (and any event saved with it) is cancelled.
            Actions["CancelMeetingInBratelin"] = (org, p) => Exec("UPDATE OUTLOOK_APPTS SET STATUS = 'C' WHERE APPT_ID = @p0 AND @p0 <> ''", P(p, "ApptID"))
                + Exec("UPDATE EV200 SET EV200_EVT_STATUS = '90' WHERE EV200_APPT_ID = @p0 AND @p0 <> ''", P(p, "ApptID")) > 0 ? "" : "No appointment is linked to this meeting.";
            Actions["SaveOutlookMeetingRequest"] = SaveMeeting;
            Actions["SaveAppointmentRequest"] = (org, p) =>
            {
                Exec("DELETE FROM OUTLOOK_APPTS WHERE APPT_ID = @p0", P(p, "ApptID"));
                Exec("INSERT INTO OUTLOOK_APPTS VALUES (@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11,'A')", P(p, "ApptID"), org, P(p, "AcctCode"),
                    P(p, "ContactCode"), P(p, "Description"), P(p, "ApptType"), P(p, "Status"), D(P(p, "StartTime")), D(P(p, "EndTime")), P(p, "NoteText"),
                    P(p, "AllDayEvent") == "True" || P(p, "AllDayEvent") == "1", P(p, "Attendees"));
                return "";
            };
            Actions["GetPostToMeetingsInfo"] = (org, p) => new[] { Search(org, 1335, null),
                Search(org, 3, new JArray(new JObject { ["Name"] = "EmailAddress", ["Value"] = P(p, "EmailAddress") })) };
        }

        static Func<string, JToken, object> Action(string kind, JToken id)
        {
            var name = id.Type == JTokenType.Integer ? Scalar("SELECT NAME FROM ACTIONS WHERE KIND = @p0 AND ID = @p1", kind, (long)id) as string : (string)id;
            Func<string, JToken, object> action;
            if (name == null || !Actions.TryGetValue(name, out action)) throw new Exception("Unknown " + kind + " action " + id);
            return action;
        }

        /// <summary>A parameter of a ParameterCollection sent as {name: value}, or as a list of {Key|Name, Value}.</summary>
        static string P(JToken p, string name)
        {
            JToken v = null;
            if (p is JObject) v = ((JObject)p).Properties().FirstOrDefault(x => x.Name.Equals(name, StringComparison.OrdinalIgnoreCase))?.Value;
            else if (p is JArray) v = p.FirstOrDefault(x => name.Equals((string)(x["Key"] ?? x["Name"]), StringComparison.OrdinalIgnoreCase))?["Value"];
            return v is JArray ? string.Join(",", v.Select(x => x.ToString())) : Text(v);
        }

        static DateTime D(string s) => string.IsNullOrEmpty(s) ? DateTime.MinValue : DateTime.Parse(s, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind);

        /// <summary>Saves an Outlook meeting as an event (new when EventID is 0); answers the event id, or a message.</summary>
        static object SaveMeeting(string org, JToken p)
        {
            var space = P(p, "Space");
            if (space != "" && Scalar("SELECT COUNT(*) FROM EV800 WHERE EV800_ORG_CODE = @p0 AND EV800_SPACE_CODE = @p1", org, space).ToString() == "0")
                return "Space " + space + " is not a space of organization " + org + ".";
            DateTime start = D(P(p, "StartTime")), end = D(P(p, "EndTime"));
            if (end < start) return "The meeting ends before it starts.";
            int id = int.Parse("0" + P(p, "EventID"));
            if (id == 0 || Exec("UPDATE EV200 SET EV200_EVT_DESC = @p2, EV200_SPACE = @p3, EV200_EVT_START_DATE = @p4, EV200_EVT_END_DATE = @p5, EV200_START_TIME = @p6, " +
                "EV200_END_TIME = @p7, EV200_APPT_ID = CASE WHEN @p8 = '' THEN EV200_APPT_ID ELSE @p8 END WHERE EV200_ORG_CODE = @p0 AND EV200_EVT_ID = @p1",
                org, id, P(p, "Description"), space, start.Date, end.Date, start.ToString("HH:mm"), end.ToString("HH:mm"), P(p, "ApptID")) == 0)
            {
                id = Convert.ToInt32(Scalar("SELECT IFNULL(MAX(EV200_EVT_ID), 0) + 1 FROM EV200"));
                Exec("INSERT INTO EV200 VALUES (@p0,@p1,@p2,'X',@p3,@p4,@p4,@p5,@p6,'10','MTG','LOC','CONV','',(SELECT EV870_ACCT_CODE FROM EV870 WHERE EV870_ACCT_CODE LIKE 'R%' LIMIT 1),@p7,@p8)",
                    org, id, P(p, "Description"), start.Date, end.Date, start.ToString("HH:mm"), end.ToString("HH:mm"), space, P(p, "ApptID"));
            }
            return id.ToString();
        }

        /// <summary>Times: the window's half-hour slots (UTC, in step with the appointment's start) of the appointment's length, with the events
        /// already booked in the spaces then (events keep the server's clock, America/Chicago).</summary>
        static DataTable SuggestedTimes(string org, string spaces, DateTime from, DateTime to, DateTime apptStart, DateTime apptEnd)
        {
            var t = new DataTable("Times");
            t.Columns.Add("Start", typeof(string)); t.Columns.Add("End", typeof(string)); t.Columns.Add("Count", typeof(int));
            t.Columns.Add("Conflict", typeof(int)); t.Columns.Add("ConflictSpaces", typeof(string));
            TimeSpan length = apptEnd - apptStart, step = TimeSpan.FromMinutes(30);
            var zone = TimeZoneInfo.FindSystemTimeZoneById("America/Chicago");
            Func<DateTime, string> server = d => TimeZoneInfo.ConvertTimeFromUtc(DateTime.SpecifyKind(d, DateTimeKind.Utc), zone).ToString("yyyy-MM-dd HH:mm:ss");
            var s = apptStart.ToUniversalTime();
            while (s - step >= from) s -= step;
            for (; s < from; s += step) { }
            for (; s + length <= to && t.Rows.Count < 48; s += step)
            {
                var booked = Query("SELECT DISTINCT EV200_SPACE FROM EV200 WHERE EV200_ORG_CODE = @p0 AND EV200_EVT_STATUS <> '90' AND (',' || @p1 || ',') LIKE ('%,' || EV200_SPACE || ',%') " +
                    "AND datetime(EV200_EVT_START_DATE, '+' || substr(EV200_START_TIME,1,2) || ' hours', '+' || substr(EV200_START_TIME,4,2) || ' minutes') < @p3 " +
                    "AND datetime(EV200_EVT_END_DATE, '+' || substr(EV200_END_TIME,1,2) || ' hours', '+' || substr(EV200_END_TIME,4,2) || ' minutes') > @p2", org, spaces, server(s), server(s + length));
                t.Rows.Add(TimeInfo(s), TimeInfo(s + length), booked.Rows.Count, booked.Rows.Count, string.Join(",", booked.Rows.Cast<DataRow>().Select(x => x[0])));
            }
            return t;
        }

        static string TimeInfo(DateTime t) => new JObject { ["UniversalDateTime"] = DateTime.SpecifyKind(t, DateTimeKind.Utc), ["LocalDateTime"] = t,
            ["USIDatabaseDateTime"] = t, ["IsValidDate"] = true }.ToString(Newtonsoft.Json.Formatting.None);

        /// <summary>Files an e-mail and its attachments in the record's folder (the subject code and the picked record's key: the most specific record sent).</summary>
        static object ImportEmail(string org, JToken m)
        {
            Func<string, string> f = n => Text(m[n]);
            var key = new[] { "Meeting", "Opportunity", "Contract", "Exhibitor", "Voucher", "Invoice", "Suite", "Quote", "Project", "Order", "Function", "Event", "Account", "Contact" }
                .Select(n => f(n)).FirstOrDefault(v => v != "" && v != "0") ?? "";
            Exec("INSERT INTO MM430 (MM430_ORG_CODE, MM430_SUBJECT, MM430_RECORD_KEY, MM430_EMAIL_SUBJECT, MM430_FROM_NAME, MM430_FROM_EMAIL, MM430_TO, MM430_CC, MM430_BCC, " +
                "MM430_BODY, MM430_HTML_BODY, MM430_FLAG, MM430_STAMP, MM430_HEADING, MM430_SUBHEADING, MM430_SENSITIVITY, MM430_USER_ID, MM430_FILED) " +
                "VALUES (@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11,@p12,@p13,@p14,@p15,@p16,datetime('now'))",
                f("OrganizationCode") != "" ? f("OrganizationCode") : org, f("Subject"), key, f("EmailSubject"), f("FromName"), f("FromEmail"), f("ToAddress"),
                f("CCAddress"), f("BCCAddres"), f("Body"), f("HTMLBody"), f("Flag"), f("Stamp"), f("Heading"), f("Subheading"), f("Sensitivity"), CurrentUser);
            var seq = Scalar("SELECT last_insert_rowid()");
            foreach (var a in m["Attachments"] as JArray ?? new JArray())
                Exec("INSERT INTO MM431 VALUES (@p0, @p1, @p2)", seq, (string)(a["Name"] ?? a["FileName"]), (string)(a["Data"] ?? a["Bytes"]));
            Console.WriteLine("Filed e-mail '{0}' under {1} {2} with {3} attachment(s)", f("EmailSubject"), f("Subject"), key, (m["Attachments"] as JArray)?.Count ?? 0);
            return "";
        }
    }
}
