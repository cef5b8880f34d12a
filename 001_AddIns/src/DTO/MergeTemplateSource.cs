/*
 * Represents one source that a merge template can draw wildcards from, identified by an ID and a
 * TemplateSourceType, with separate wildcard lists for the header, detail and summary sections.
 * GetWildCards picks one of these lists by section. Instances sort by type and then by ID through
 * both IComparable interfaces, which share the same ordering rules.
 */
using AddIns.Constants;
using System;
using System.Collections.Generic;
using System.Diagnostics;

namespace AddIns.DTO
{
    [DebuggerDisplay("Description: {Description}, ID: {ID}, Type: {Type}")]
    public class MergeTemplateSource : IComparable, IComparable<MergeTemplateSource>
    {
        #region Collections

        public List<MergeTemplateWildCard> HeaderWildCards { get; set; }
        public List<MergeTemplateWildCard> DetailWildCards { get; set; }
        public List<MergeTemplateWildCard> SummaryWildCards { get; set; }

        #endregion Collections

        #region Public Members

        /// <summary>
        /// Details and Summary return their own lists; Header, Unknown and any other section value
        /// fall through to the header list. The stored list itself is returned, so adding to it
        /// changes this source, and it is null until its setter has run.
        /// </summary>
        public List<MergeTemplateWildCard> GetWildCards(MergeWildcardSection aobjDetailType)
        {
            switch (aobjDetailType)
            {
                case MergeWildcardSection.Details:
                    return DetailWildCards;

                case MergeWildcardSection.Summary:
                    return SummaryWildCards;

                default:
                    return HeaderWildCards;
            }
        }

        #endregion Public Members

        #region Base Overrides

        /// <summary>
        /// Returns Description, which is null until it is set.
        /// </summary>
        public override string ToString()
        {
            return Description;
        }

        #endregion Base Overrides

        #region Properties

        private int idField;

        public int ID
        {
            get { return idField; }
            set { idField = value; }
        }

        private string descriptionField;

        public string Description
        {
            get { return descriptionField; }
            set { descriptionField = value; }
        }

        private TemplateSourceType typeField;

        public TemplateSourceType Type
        {
            get { return typeField; }
            set { typeField = value; }
        }

        #endregion Properties

        #region Private Members

        #region IComparable Members

        /// <summary>
        /// Orders by type first, comparing the underlying enum values, and then by ID: with equal
        /// types, ID 3 against ID 5 gives -1 and ID 5 against ID 3 gives 1. A null other returns 1,
        /// which puts this instance after null. An object of any other type makes the cast throw
        /// InvalidCastException.
        /// </summary>
        int CompareTo(object obj)
        {
            MergeTemplateSource other = (MergeTemplateSource)obj;

            if (other != null)
            {
                if (typeField < other.typeField || (typeField == other.typeField && ID < other.ID))
                {
                    return -1;
                }
                else if (typeField == other.typeField && ID == other.ID)
                {
                    return 0;
                }
            }

            return 1;
        }

        /// <summary>
        /// Repeats the type-then-ID ordering of the private method, so generic sorts and
        /// non-generic sorts place sources in the same order.
        /// </summary>
        int IComparable<MergeTemplateSource>.CompareTo(MergeTemplateSource mergeTemplate)
        {
            if (mergeTemplate != null)
            {
                if (typeField < mergeTemplate.typeField || (typeField == mergeTemplate.typeField && ID < mergeTemplate.ID))
                {
                    return -1;
                }
                else if (typeField == mergeTemplate.typeField && ID == mergeTemplate.ID)
                {
                    return 0;
                }
            }

            return 1;
        }

        /// <summary>
        /// Because this is an explicit interface implementation, it is only reached through an
        /// IComparable reference, and it forwards to the private CompareTo(object), which casts the
        /// argument a second time.
        /// </summary>
        int IComparable.CompareTo(object obj)
        {
            MergeTemplateSource other = (MergeTemplateSource)obj;

            return CompareTo(other);

        }
        #endregion IComparable Members

        #endregion Private Members
    }
}
