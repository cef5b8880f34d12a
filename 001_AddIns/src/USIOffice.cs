/*
 * Gives the Office add-ins one static entry point in the global namespace that passes through to
 * AddInManager for phrases, the server connection, the user ID and windows. Startup runs
 * AddInManager.Initalize and, in its second overload, records the Office version. The spreadsheet
 * initialization model is fetched once from the server after a connection exists. Shutdown deletes
 * the temporary files that were registered in DeleteFiles.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations;
using AddIns.Dictionary;
using AddIns.DTO;
using AddIns.Constants;
using AddIns.Windows;

public static class USIOffice
{
    private static EBMSSpreadsheetInitializationModel _initializationModel;
    public static AddIns.Constants.OfficeVersion OfficeVersion { get; private set; }
    private static bool? _IsInitalized { get; set; }
    public static bool IsConnectionValidated { get { return AddIns.AddInManager.HasValidConnection; } }
    public static AddIns.Constants.OfficeApplication OfficeApplication { get; set; }

    internal static Dictionary<string, Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.USIDocumentModel> Documents = new Dictionary<string, Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.USIDocumentModel>();

    public static AddIns.Interfaces.IUSIDictionary Phrases { get { return AddIns.AddInManager.Phrases; } }
    public static AddIns.Interfaces.IServerAccess ServiceProxy { get { return AddIns.AddInManager.LocalService; } }
    public static AddIns.Interfaces.IServerAccess InternalAccess { get { return AddIns.AddInManager.LocalService; } }
    /// <summary>
    /// Until a value is set explicitly, this reports whether the server connection is valid; after
    /// that the stored value wins.
    /// </summary>
    public static bool IsInitalized
    {
        get
        {
            if (_IsInitalized.HasValue)
                return _IsInitalized.Value;
            else
                return USIOffice.IsConnectionValidated;
        }
        set
        {
            _IsInitalized = value;
        }
    }
    /// <summary>
    /// Files added here are deleted by Shutdown if they still exist.
    /// </summary>
    public static List<string> DeleteFiles { get; } = new List<string>();
    /// <summary>The access check result that grants access (the Excel add-in compares its security check with it).</summary>
    public enum AccessIDs { HasAccess = 0 }
    /// <summary>
    /// Loaded on first read while connected, for the OrgCode current then, and kept afterwards.
    /// Before any connected read this returns null.
    /// </summary>
    public static EBMSSpreadsheetInitializationModel EBMSInitializationModel
    {
        get
        {
            if (IsConnectionValidated)
            {
                if (_initializationModel == null)
                {
                    _initializationModel = InternalAccess.LoadEBMSSpreadSheetApplicatrionInitializationData(AddIns.AddInManager.OrgCode);
                }
            }
            return _initializationModel;
        }
    }
    public static string UserID { get { return AddIns.AddInManager.UserID; } }
    public static WindowManager Windows { get { return AddIns.AddInManager.WindowManager; } }
    public static void Startup(Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.SharedConstants.AddInType addinType)
    {
        AddIns.AddInManager.Initalize(addinType);
    }
    public static void Startup(Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.SharedConstants.AddInType addinType, string version)
    {
        Startup(addinType);
        // Runs after Startup, so the version is parsed only once the manager has been initialized.
        OfficeVersion = AddIns.Helper.Helper.GetOfficeVersion(version);
    }
    /// <summary>
    /// Clears only the tracked documents; AddInManager state is left as it is.
    /// </summary>
    internal static void Reset()
    {
        Documents.Clear();
    }
    public static void Shutdown()
    {
        try
        {
            // An exception from any delete stops the loop, so the files after it stay on disk.
            if (DeleteFiles.Count > 0)
            {
                foreach (var f in DeleteFiles)
                {
                    if (System.IO.File.Exists(f))
                    {
                        System.IO.File.Delete(f);
                    }
                }
            }
        }
        catch (Exception ex)
        {
            AddIns.ErrorHandler.LogException(ex);
        }
    }
    /// <summary>
    /// Any button set other than OK uses the standard message box, which shows no icon. OK alone
    /// goes to WindowManager, which takes the title before the message.
    /// </summary>
    public static DialogResult ShowMessageDialog(string astrMessage, string astrTitle, AddIns.Windows.MessageWindowStatus aenumMessageBoxIcon, MessageBoxButtons aobjMessageBoxButtons = MessageBoxButtons.OK)
    {
        if (aobjMessageBoxButtons != MessageBoxButtons.OK)
            return MessageBox.Show(astrMessage, astrTitle, aobjMessageBoxButtons);
        return AddIns.Windows.WindowManager.ShowMessage(astrTitle, astrMessage, aenumMessageBoxIcon);
    }
    public static DialogResult ShowMessageWindow(string astrMessage, string astrTitle, AddIns.Windows.MessageWindowStatus aenumMessageBoxIcon)
    {    
        return AddIns.Windows.WindowManager.ShowMessage(astrTitle, astrMessage, aenumMessageBoxIcon);
    }
    public static bool IsUSIDocument(string name)
    {
        // The connection check comes first, so the server is only asked for a document model when
        // LocalService exists and is connected. A document counts only when its Sequence is above
        // zero.
        return AddIns.AddInManager.HasValidConnection && AddIns.AddInManager.LocalService.GetUSIDocumentModel(name, true).Sequence > 0;
    }
    public static void LogException(Exception ex)
    {
        // Goes through AddInManager.HandleError, which writes the exception to the log file.
        AddIns.AddInManager.HandleError(ex);
    }
}
