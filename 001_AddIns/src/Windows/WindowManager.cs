/*
 * Shows the add-in's dialogs and opens web deep links. Static methods handle one-off windows:
 * connection settings, which rebuild AddInManager and reset USIOffice once a valid connection is
 * confirmed; message boxes in several overloads, some owned by a native window handle; and error
 * messages titled with the add-in description. Instance members hold the connection, settings and
 * phrases given to the constructor. ShowClosingWindow uses the phrases to build the close prompt,
 * and ShowWaitWindow keeps the last wait window it opened.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows.Forms;
using Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations;

namespace AddIns.Windows
{
    public class WindowManager
    {
        /// <summary>
        /// Only the three-argument constructor sets these; the parameterless constructor leaves
        /// them null, and ShowClosingWindow then passes null phrases.
        /// </summary>
        private Interfaces.IServerAccess connection;
        private Interfaces.ISettings settings;
        private Interfaces.IUSIDictionary phrases;
        private WaitWindow waitWindow;

        public static void ShowConnectionSettingsWindow()
        {
            using(var window = new ConnectionsWindow())
            {
                if(window.ShowDialog() == DialogResult.OK)
                {
                    // The add-in is rebuilt only when the dialog returns OK and the entered
                    // connection also tests valid; a cancelled dialog changes nothing.
                    if(window.IsValidConnection())
                    {
                        AddInManager.ReIntializeAddinManager();
                        USIOffice.Reset();
                    }
                }
            }
        }

        public static DialogResult ShowMessage(string title, string message, MessageBoxIcon messageBoxIcon, int handleWindowId)
        {
            var result = DialogResult.Cancel;
            using(var window = new MessageWindow(title, message, messageBoxIcon))
            {
                // The integer window id becomes the owner handle, which keeps the dialog above
                // that window.
                var wrapper = new Win32WindowWrapper(new IntPtr(handleWindowId));
                result = window.ShowDialog(wrapper);
            }
            return result;
        }

        public static DialogResult ShowMessage(ServerResult result)
        {
            var messageBoxIcon = MessageBoxIcon.Information;
            // Only an Error result gets the error icon, and every other result shows the
            // information icon; the messages are joined one per line.
            if(result.Result == SharedConstants.Result.Error)
                messageBoxIcon = MessageBoxIcon.Error;
            return WindowManager.ShowMessage(result.Title, string.Join(Environment.NewLine, result.Messages), messageBoxIcon, MessageBoxButtons.OK);
        }

        public static DialogResult ShowMessage(string title, string message, MessageBoxIcon messageBoxIcon, MessageBoxButtons messageBoxButtons)     //Default is: (string message, string title, MessageBoxButtons buttons, MessageBoxIcon icon)
        {
            var result = DialogResult.Cancel;
            using(var window = new MessageWindow())
            {
                result = MessageBox.Show(message, title, messageBoxButtons, messageBoxIcon);
            }
            return result;
        }

        public static DialogResult ShowMessage(string title, string message, MessageBoxIcon messageBoxIcon)
        {
            var result = DialogResult.Cancel;
            using (var window = new MessageWindow(title, message, messageBoxIcon))
            {
                // With no owner given, ShowDialog uses the currently active window as the owner.
                result = window.ShowDialog();
            }
            return result;
        }

        public static DialogResult ShowMessage(string title, string message, MessageWindowStatus status, int handleWindowId)
        {
            var result = DialogResult.Cancel;
            using(var window = new MessageWindow(title, message, status))
            {
                var wrapper = new Win32WindowWrapper(new IntPtr(handleWindowId));
                result = window.ShowDialog(wrapper);
            }
            return result;
        }

        public static DialogResult ShowMessage(string title, string message, MessageWindowStatus status)
        {
            var result = DialogResult.Cancel;
            using(var window = new MessageWindow(title, message, status))
            {
                result = window.ShowDialog();
            }
            return result;
        }

        public static void ShowErrorMessage(AddIns.Dictionary.SharedPhrase phraseID)
        {
            // The phrase id is resolved through AddInManager.Phrases rather than the instance
            // field, since this method is static.
            WindowManager.ShowErrorMessage(AddInManager.Phrases.LookUp(phraseID));
        }

        public static void ShowErrorMessage(string message)
        {
            // The window title is always the add-in description, and the call blocks until the
            // user closes the message.
            using(var window = new MessageWindow(AddInManager.AddinDescription, message, MessageWindowStatus.Error))
            {
                window.ShowDialog();
            }
        }

        public static void OpenDeepLink(string windowID, IDictionary<string,string> arguments)
        {
            var customArguments = new List<string>();
            var userID = AddInManager.GetLoadedValue(SharedConstants.LoadedValues.UserID);
            var orgCode = AddInManager.OrgCode;

            // OrgCode and UserID entries replace the current organization and the loaded user id
            // instead of being appended; every other key becomes a custom name=value pair.
            foreach(var argument in arguments.Keys)
            {
                switch(argument)
                {
                    case "OrgCode":
                        {
                            orgCode = arguments[argument];
                            break;
                        }
                    case "UserID":
                        {
                            userID = arguments[argument];
                            break;
                        }
                    default:
                        {
                            customArguments.Add(argument + "=" + arguments[argument]);
                            break;
                        }
                }
            }

            var parameters = new List<string>();
            parameters.Add("wdwid=" + windowID);
            parameters.Add("OrgCode=" + orgCode);
            parameters.Add("UserID=" + userID);
            // Example: windowID "W1" with {OrgCode: "B", Ref: "7"} gives
            // "app85.cshtml?wdwid=W1&OrgCode=B&UserID=" followed by the loaded user id and then
            // "&Ref=7".
            parameters.AddRange(customArguments);

            //start the URL
            Process.Start(AddInManager.Settings.Website + "/app85.cshtml?" + string.Join("&", parameters));
        }

        public WindowManager(Interfaces.IServerAccess currentConnection, Interfaces.ISettings currentSettings, Interfaces.IUSIDictionary currentPhrases)
        {
            this.connection = currentConnection;
            this.settings = currentSettings;
            this.phrases = currentPhrases;
        }

        public WindowManager()
        {
        }

        public void ShowDocumentInformation(USIDocumentModel document)
        {
            using (var window = new DocumentInformation(document))
            {
                window.ShowDialog();
            }
        }

        public Constants.CloseResult ShowClosingWindow(USIDocumentModel document, Constants.SaveAction saveAction)
        {
            var result = Constants.CloseResult.Unknown;

            using(var window = new ClosingWindow(phrases, document.Description, saveAction))
            {
                // Blocks until the dialog closes; Unknown is only the starting value, and whatever
                // ClosingResponse holds afterwards is returned.
                window.ShowDialog();
                result = window.ClosingResponse;
            }
            return result;
        }

        public WaitWindow ShowWaitWindow()
        {
            // The wait window is shown modeless, owned by this process's main window, and returned
            // so the caller can close it. The field keeps only the latest window and replaces any
            // earlier reference.
            var window = new Win32WindowWrapper(Process.GetCurrentProcess().MainWindowHandle);
            waitWindow = new WaitWindow();
            waitWindow.Show(window);

            return waitWindow;
        }
    }
}
