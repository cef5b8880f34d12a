using AddIns.Constants;
using AddIns.DTO;
using Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations;

namespace AddIns.Interfaces
{
    public enum AuthenticationType
    {
        /// <summary>
        /// Default username and password authentication
        /// </summary>
        Bratelin = 1,
        /// <summary>
        /// NT authentication
        /// </summary>
        Windows = 2,
        /// <summary>
        /// Security Assertion Markup Language (SAML) authentication, also known as single sign-on (SSO)
        /// </summary>
        SAML = 3,
        /// <summary>
        /// Also referred to as SSO via a Access Finder (AF) token, this type of authentication was 
        /// incorporated when the AA (Ad-hoc Analyzer) functionality was changed from  SAML (which was broken)
        /// to stored/saved AF tokens. This would only be applicable when the user had a temp password.
        /// </summary>
        SavedAATokens = 4
    }

    public enum DockPositions
    {
        Left,
        Top,
        Right,
        Bottom,
        Floating
    }

    public enum PaneType
    {
        Unknown,
        SelectedWildCards,
        Spaces
    }

    public interface IPhrase
    {
        int PhraseId { get; }
        string DefaultPhrase { get; }
        string Phrase { get; set; }
    }

    public interface ITaskPaneSettings
    {
        PaneType PaneType { get; set; }
        DockPositions Position { get; set; }
        int Height { get; set; }
        int Width { get; set; }
        bool Visible { get; set; }
    }
}
