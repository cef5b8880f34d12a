/*
 * Builds the add-in's dialogs on one base form that stacks controls in a top-down body panel above
 * a bottom row of buttons. Subclasses add labels, text boxes and buttons through the helpers, and
 * each button's action sets DialogResult to close the modal dialog. ClosingWindow records which
 * button was clicked as a CloseResult for the caller to read after ShowDialog returns.
 * ConnectionsWindow loads the saved settings, copies the edited fields back into them, checks the
 * connection through OfficeIntergrations.CanConnect and saves only when that check passes.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using AddIns.Constants;
using AddIns.Dictionary;
using AddIns.Interfaces;
using Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations;

namespace AddIns.Windows
{
    /// <summary>The plainest dialog: a column of controls and a row of buttons.</summary>
    public class BaseWindow : Form
    {
        protected readonly FlowLayoutPanel Body = new FlowLayoutPanel { Dock = DockStyle.Fill, FlowDirection = FlowDirection.TopDown, AutoSize = true, Padding = new Padding(8), WrapContents = false };
        /// <summary>
        /// Right-to-left flow puts the first button added at the far right, so in ClosingWindow
        /// Cancel is rightmost.
        /// </summary>
        protected readonly FlowLayoutPanel Buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, AutoSize = true, Padding = new Padding(8) };

        public BaseWindow(string title)
        {
            Text = title;
            AutoSize = true;
            AutoSizeMode = AutoSizeMode.GrowAndShrink;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterScreen;
            MinimizeBox = MaximizeBox = false;
            // WinForms docks controls from the last one added, so Buttons takes the bottom strip
            // first and Body fills what is left. Reversing the two Add calls would let the Fill
            // panel take the whole form.
            Controls.Add(Body);
            Controls.Add(Buttons);
        }

        /// <summary>
        /// A maximum height of 0 leaves height unlimited, so long text wraps at 420 pixels and
        /// grows downward.
        /// </summary>
        protected Label AddLabel(string text) { var l = new Label { Text = text, AutoSize = true, MaximumSize = new Size(420, 0) }; Body.Controls.Add(l); return l; }
        protected TextBox AddTextBox(string label, string value) { AddLabel(label); var t = new TextBox { Text = value ?? string.Empty, Width = 300 }; Body.Controls.Add(t); return t; }
        /// <summary>
        /// Returns the button so callers can make it the AcceptButton or CancelButton.
        /// </summary>
        protected Button AddButton(string text, Action onClick) { var b = new Button { Text = text, AutoSize = true }; b.Click += (s, e) => onClick(); Buttons.Controls.Add(b); return b; }
        /// <summary>
        /// Falls back to the enum member's name when no dictionary has been loaded.
        /// </summary>
        internal static string Phrase(SharedPhrase phrase) { return AddInManager.Phrases == null ? phrase.ToString() : AddInManager.Phrases.LookUp(phrase); }
    }

    public class MessageWindow : BaseWindow
    {
        public MessageWindow() : this(AddInManager.AddinDescription, string.Empty, MessageWindowStatus.Information) { }
        /// <summary>
        /// Error maps to Error and Warning to Warning; every other icon, including Question and
        /// None, becomes Information.
        /// </summary>
        public MessageWindow(string title, string message, MessageBoxIcon icon)
            : this(title, message, icon == MessageBoxIcon.Error ? MessageWindowStatus.Error : icon == MessageBoxIcon.Warning ? MessageWindowStatus.Warning : MessageWindowStatus.Information) { }
        public MessageWindow(string title, string message, MessageWindowStatus status) : base(title)
        {
            AddLabel(message).Name = "labelMessage";
            // Setting DialogResult closes the modal dialog and becomes the return value of
            // ShowDialog.
            AcceptButton = AddButton(SharedPhrases.OK, () => { DialogResult = DialogResult.OK; });
        }
    }

    public class WaitWindow : BaseWindow
    {
        /// <summary>
        /// Without a control box or any button, the user has no way to dismiss this window.
        /// </summary>
        public WaitWindow() : base(AddInManager.AddinDescription) { AddLabel(SharedPhrases.PleaseWait); ControlBox = false; }
    }

    public class DocumentInformation : BaseWindow
    {
        public DocumentInformation(USIDocumentModel document) : base(SharedPhrases.DocumentInformation)
        {
            // Adds one label per public property of GARSAZADocumentModel, showing the value read
            // from the document, with each label named after its property.
            foreach (var property in typeof(GARSAZADocumentModel).GetProperties())
                AddLabel(property.Name + ": " + property.GetValue(document)).Name = "label" + property.Name;
            AcceptButton = AddButton(SharedPhrases.OK, () => { DialogResult = DialogResult.OK; });
        }
    }

    public class ClosingWindow : BaseWindow
    {
        /// <summary>
        /// Stays Cancel when the window is closed without a button, for example through the title
        /// bar.
        /// </summary>
        public CloseResult ClosingResponse { get; private set; } = CloseResult.Cancel;

        /// <summary>
        /// The buttons depend on saveAction: Closing shows all five, Save hides discard and
        /// save-locally, and any other value hides only discard.
        /// </summary>
        public ClosingWindow(IUSIDictionary phrases, string description, SaveAction saveAction) : base(SharedPhrases.DocumentClosing)
        {
            AddLabel(description + phrases.LookUp(SharedPhrase.IsCheckedOut));
            AddLabel(phrases.LookUp(SharedPhrase.HowWouldContinue));
            // Escape triggers Cancel, and Enter triggers save-and-check-in below.
            CancelButton = AddButton(phrases.LookUp(SharedPhrase.Cancel), () => Answer(CloseResult.Cancel));
            if (saveAction == SaveAction.Closing)
                AddButton(phrases.LookUp(SharedPhrase.BtnDiscardChanges), () => Answer(CloseResult.DontSave));
            if (saveAction != SaveAction.Save)
                AddButton(SharedPhrases.BtnSaveLocally, () => Answer(CloseResult.SaveLocally));
            AddButton(phrases.LookUp(SharedPhrase.BtnSaveToBratelin), () => Answer(CloseResult.SaveToBratelin));
            AcceptButton = AddButton(phrases.LookUp(SharedPhrase.SaveAndCheckin), () => Answer(CloseResult.CheckInToBratelin));
        }

        /// <summary>
        /// Any answer other than Cancel closes the dialog with OK, so callers must read
        /// ClosingResponse to tell them apart.
        /// </summary>
        void Answer(CloseResult result) { ClosingResponse = result; DialogResult = result == CloseResult.Cancel ? DialogResult.Cancel : DialogResult.OK; }
    }

    /// <summary>Edits a copy of the connection settings, tests them and saves them on OK when they connect.</summary>
    public class ConnectionsWindow : BaseWindow
    {
        /// <summary>
        /// Loaded from disk before the constructor body runs, so the text boxes start with the
        /// saved values. The password shows decrypted.
        /// </summary>
        readonly ISettings settings = new Settings(AddInManager.AddInType);
        readonly TextBox website, userID, password;
        readonly ComboBox authType = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Width = 300 };
        readonly Label status;

        public ConnectionsWindow() : base(SharedPhrases.labelConnectionToBratelin)
        {
            website = AddTextBox(SharedPhrases.labelBratelinWebsite, settings.Website);
            userID = AddTextBox(SharedPhrases.labelUserId, settings.UserID);
            password = AddTextBox(SharedPhrases.labelPassword, settings.Password);
            password.UseSystemPasswordChar = true;
            website.Name = "textWebsite"; userID.Name = "textUserID"; password.Name = "textPassword"; authType.Name = "comboAuthType";
            authType.DataSource = Enum.GetValues(typeof(AuthenticationType));
            Body.Controls.Add(authType);
            // The selection is set once the handle exists, because a data-bound combo box may not
            // have its list filled earlier.
            HandleCreated += (s, e) => authType.SelectedItem = settings.AuthType;
            status = AddLabel(string.Empty);
            status.Name = "labelStatus";
            CancelButton = AddButton(Phrase(SharedPhrase.Cancel), () => { DialogResult = DialogResult.Cancel; });
            // Saves only after a successful connection check. On failure the dialog stays open and
            // the status label shows the message.
            AcceptButton = AddButton(SharedPhrases.Save, () => { if (!IsValidConnection()) return; settings.Save(); DialogResult = DialogResult.OK; });
            // The result is discarded; the status label carries the outcome. The settings object
            // is updated but not written to disk.
            AddButton(SharedPhrases.TestConnection, () => IsValidConnection());
        }

        void Apply()
        {
            settings.Website = website.Text.Trim().TrimEnd('/');
            settings.UserID = userID.Text.Trim();
            // Unlike the other fields, the password is not trimmed.
            settings.Password = password.Text;
            // With no selection, the previous authentication type is kept.
            if (authType.SelectedItem != null) settings.AuthType = (AuthenticationType)authType.SelectedItem;
        }

        /// <summary>Signs in with the entered settings and shows the outcome.</summary>
        public bool IsValidConnection()
        {
            Apply();
            string message;
            bool valid = new ServerAccess.OfficeIntergrations(settings).CanConnect(out message);
            status.Text = message;
            return valid;
        }
    }
}
