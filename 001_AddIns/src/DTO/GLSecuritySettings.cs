/*
 * Holds general ledger account security state for three levels. Each level has an access value
 * from the nested enum, an org-enabled flag, an on flag, a security string and array lists. Every
 * member is a plain auto-property or field with no logic, so nothing here keeps the flags, strings
 * and arrays consistent with each other.
 */
namespace AddIns.DTO
{
    using System.Collections;

    public class GLSecuritySettings
    {
        /// <summary>
        /// The first level has no numeric suffix, unlike the properties for levels 2 and 3.
        /// </summary>
        public GLSecuritySettings.GLSecurityEnum GLAccountSecurity { get; set; }

        public bool GLAccountSecurity1EnabledForOrg { get; set; }

        public GLSecuritySettings.GLSecurityEnum GLAccountSecurity2 { get; set; }

        public bool GLAccountSecurity2EnabledForOrg { get; set; }

        public GLSecuritySettings.GLSecurityEnum GLAccountSecurity3 { get; set; }

        public bool GLAccountSecurity3EnabledForOrg { get; set; }

        public bool GLAccountSecurityCodesEnabledForOrg { get; }

        public bool GLSecurityEnabled;
        public ArrayList GLSecurityArray { get; set; }

        public ArrayList GLSecurityArray2 { get; set; }

        public ArrayList GLSecurityArray3 { get; set; }

        public bool GLSecurityOn { get; set; }

        public bool GLSecurityOn2 { get; set; }

        public bool GLSecurityOn3 { get; set; }

        public string GLSecurityString { get; set; }

        public string GLSecurityString2 { get; set; }

        public string GLSecurityString3 { get; set; }

        public ArrayList GLSecurtiyArray { get; set; }

        public ArrayList GLSecurtiyArray2 { get; set; }

        public ArrayList GLSecurtiyArray3 { get; set; }

        public bool IsUnion { get; set; }

        /// <summary>
        /// Allowed is the first member and so the value 0, which means each level property on a new
        /// settings object starts as Allowed until it is set.
        /// </summary>
        public enum GLSecurityEnum
        {
            Allowed,
            ViewOnly,
            AllDetails,
            DetailsAssigned,
            NoDetails,
            None
        }
    }
}
