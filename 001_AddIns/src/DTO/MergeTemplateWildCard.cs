/*
 * Describes one merge wildcard and converts it to and from a pipe-separated content control tag.
 * ContentControlTag writes USI, the source id, the numeric source type, a section letter and
 * either the column name or the ID, and TryParseTag with the tag constructor reads the same layout
 * back. DetailType is stored as H, D or S, but a Subject source always reports H, which also
 * shapes the tag it produces.
 */
using AddIns.Constants;
using System;
using System.Collections.Generic;
using System.Diagnostics;

namespace AddIns.DTO
{
    [DebuggerDisplay("ColumnName: {ColumnName}, ID: {ID}, Description: {Description}, SourceID: {SourceID}, SourceType: {SourceType}, DetailType: {DetailType}, ControlType: {ControlType}")]
    public class MergeTemplateWildCard
    {
        #region Constructor

        public MergeTemplateWildCard()
        {
        }

        /// <summary>
        /// The result of TryParseTag is not checked: a null or blank tag yields ID 0, SourceID 0,
        /// source type value 0, an empty ColumnName and DetailType H, because Unknown falls into
        /// the default case below. Description stays null on this path.
        /// </summary>
        public MergeTemplateWildCard(string tag)
        {
            int objSourceID;
            int objSourceType;
            MergeWildcardSection objDetailType;
            int intID;
            string strColumn;

            TryParseTag(tag, out objSourceID, out objSourceType, out objDetailType, out intID, out strColumn);
            ColumnName = strColumn;
            ID = intID;
            SourceID = objSourceID;
            SourceType = (TemplateSourceType)objSourceType;

            // Turns the parsed section back into its letter, the reverse of the letter switch in
            // TryParseTag.
            switch (objDetailType)
            {
                case MergeWildcardSection.Details:
                    DetailType = "D";
                    break;

                case MergeWildcardSection.Summary:
                    DetailType = "S";
                    break;

                default:
                    DetailType = "H";
                    break;
            }
        }

        /// <summary>
        /// Sets every stored value except ControlType, which keeps its default of 0.
        /// </summary>
        public MergeTemplateWildCard(int aintID, string astrColumnName, string astrDescription, string astrDetailType, int aintSourceID, TemplateSourceType aintSourceType)
        {
            ID = aintID;
            ColumnName = astrColumnName;
            Description = astrDescription;
            DetailType = astrDetailType;
            SourceID = aintSourceID;
            SourceType = aintSourceType;
        }

        #endregion Constructor

        #region Properties

        public int ID { get; set; }
        public string ColumnName { get; set; }
        public int ControlType { get; set; }
        public string Description { get; set; }
        public int SourceID { get; set; }
        public TemplateSourceType SourceType { get; set; }

        private string detailType;

        /// <summary>
        /// For a Subject source the getter always answers H and ignores the stored letter; the
        /// stored value is kept and is returned again if SourceType later changes.
        /// </summary>
        public string DetailType
        {
            get
            {
                if (SourceType == TemplateSourceType.Subject)
                    return "H";
                else
                    return detailType;
            }
            set
            {
                detailType = value;
            }
        }

        #region Internal Properties

        internal List<string> AllDescriptions { get; set; }

        internal dynamic Value { get; set; }

        #endregion Internal Properties

        #region Read-Only Properties

        /// <summary>
        /// Wraps the description in asterisks, so Amount becomes *Amount*, and a null description
        /// gives **.
        /// </summary>
        public string DisplayDescription
        {
            get
            {
                return "*" + Description + "*";
            }
        }

        /// <summary>
        /// Produces five fields joined by pipes: USI, SourceID, the source type as a number, the
        /// section letter, and then ColumnName for a DataSource or ID for any other type. For
        /// SourceID 12, section D and ID 7 on a non-DataSource source, the tag is USI|12|n|D|7,
        /// where n is the type number.
        /// </summary>
        public string ContentControlTag
        {
            get
            {
                if (SourceType == TemplateSourceType.DataSource)
                {
                    return string.Format("{0}|{1}|{2}|{3}|{4}"
                        , "USI"
                        , SourceID
                        , (int)SourceType
                        , DetailType
                        , ColumnName);
                }
                else
                {
                    return string.Format("{0}|{1}|{2}|{3}|{4}"
                        , "USI"
                        , SourceID
                        , (int)SourceType
                        , DetailType
                        , ID);
                }
            }
        }

        #endregion Read-Only Properties

        #endregion Properties

        #region Private Members

        /// <summary>
        /// Splits on the pipe and ignores the first field. The second and third fields go through
        /// int.Parse, so text that is not a number throws FormatException, and a tag with fewer
        /// than five fields throws IndexOutOfRangeException. A source type of 1 takes the fifth
        /// field as the column name with id 0; any other type parses it as the id. For example,
        /// USI|12|1|D|Amount gives sourceID 12, sourceType 1, Details, the column Amount and id 0.
        /// </summary>
        public static bool TryParseTag(string tag, out int sourceID, out int sourceType, out MergeWildcardSection detailType, out int id, out string column)
        {
            if (string.IsNullOrWhiteSpace(tag) == false)
            {
                string[] stringContentControlTags = tag.Split('|');
                sourceID = int.Parse(stringContentControlTags[1]);
                sourceType = int.Parse(stringContentControlTags[2]);

                // Any letter other than H, D or S is read as Header rather than Unknown.
                switch (stringContentControlTags[3])
                {
                    case "H":
                        detailType = MergeWildcardSection.Header;
                        break;

                    case "D":
                        detailType = MergeWildcardSection.Details;
                        break;

                    case "S":
                        detailType = MergeWildcardSection.Summary;
                        break;

                    default:
                        detailType = MergeWildcardSection.Header;
                        break;
                }

                if (sourceType == 1)
                {
                    column = stringContentControlTags[4];
                    id = 0;
                }
                else
                {
                    id = int.Parse(stringContentControlTags[4]);
                    column = string.Empty;
                }

                return true;
            }
            else
                sourceID = sourceType = id = 0;

            // Reached only for a null or blank tag, since the parsing branch returns true; every
            // out value is set, as zeros, Unknown and an empty column.
            detailType = MergeWildcardSection.Unknown;
            column = string.Empty;
            return false;
        }


        #endregion Private Members
    }
}
