/*
 * Splits document file names into a class letter, sequence, version and extension, and drives the
 * close and save flow through AddInManager.LocalService and WindowManager. GetCloseWindowResult
 * asks the user what to do, and ShouldContinueSave says whether that choice lets the save go
 * ahead. HandleDocumentResult then checks the file in, checks it out again or undoes the checkout,
 * depending on the document's server status, and queues the local file for deletion when it is no
 * longer needed. The remaining checks look up the document model by file name and test its "CI" or
 * "CO" status.
 */
using System.Collections.Generic;
using System.Text.RegularExpressions;
using System.Linq;
using AddIns.Constants;
using AddIns.Windows;
using System.IO;
using Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations;

namespace AddIns.Util
{
    public class DocumentUtil
    {
        /// <summary>
        /// Convenience overloads that discard the version and extension.
        /// </summary>
        public static bool TryParseDocumentName(string docName, out string docClass, out int docSeqKey)
        {
            int versionNumber;
            string docExtension;
            return TryParseDocumentName(docName, out docClass, out docSeqKey, out versionNumber, out docExtension);
        }
        public static bool TryParseDocumentName(string docName, out string docClass, out int docSeqKey, out int versionNumber)
        {
            string docExtension;
            return TryParseDocumentName(docName, out docClass, out docSeqKey, out versionNumber, out docExtension);
        }
        /// <summary>
        /// All outputs are reset first, so every exit path, including the catch, leaves defined
        /// values. Success needs a nonblank class and a sequence above zero.
        /// </summary>
        public static bool TryParseDocumentName(string docName, out string docClass, out int docSeqKey, out int versionNumber, out string docExtension)
        {
            docClass            = string.Empty;
            docSeqKey           = 0;
            versionNumber       = 0;
            docExtension        = string.Empty;
            try
            {
                //if name is not a document, exit
                if(string.IsNullOrWhiteSpace(docName) || docName.Length < 8)
                {
                    docClass        = string.Empty;
                    docSeqKey       = 0;
                    versionNumber   = 0;
                }
                else
                {
                    //conform the object name to upper case
                    docName         = docName.ToUpper();

                    //this should match most document naming conventions specified to this point
                    var matchDocName = Regex.Match(docName, @"^(?<prefix>.)(?<seq>\d{7})((?:_V)(?<version>\d+))?\.(?<ext>\w+)$");
                    // Example: "a1234567_v2.docx" is upper-cased to "A1234567_V2.DOCX", giving
                    // class "A", sequence 1234567, version 2 and extension "DOCX". If the match
                    // fails the prefix value is empty, so docClass stays blank and the fallback
                    // below runs.
                    if(matchDocName.Groups.HasItems())
                    {
                        docClass        = matchDocName.Groups["prefix"].Value;
                        int.TryParse(matchDocName.Groups["seq"].Value,      out docSeqKey);
                        // An absent version group has an empty value, so TryParse leaves the
                        // version at 0.
                        int.TryParse(matchDocName.Groups["version"].Value,  out versionNumber);
                        docExtension    = matchDocName.Groups["ext"].Value;
                    }

                    //check for back door
                    if(string.IsNullOrWhiteSpace(docClass))
                    {
                        // The fallback tries the classes S, E and 8 in that order and stops at the
                        // first that yields a positive sequence. It accepts names the pattern
                        // rejects, such as "S12345_V3.DOCX", whose sequence isn't seven digits
                        // long.
                        if(!DocumentUtil.ManualPass(docName, "S", out docClass, out docSeqKey, out versionNumber, out docExtension))
                        {
                            if(!DocumentUtil.ManualPass(docName, "E", out docClass, out docSeqKey, out versionNumber, out docExtension))
                            {
                                DocumentUtil.ManualPass(docName, "8", out docClass, out docSeqKey, out versionNumber, out docExtension);
                            }
                        }
                    }
                }
            }
            catch
            {
                docClass        = string.Empty;
                docSeqKey       = 0;
                versionNumber   = 0;
            }

            // Example: "X0000000.DOC" matches the pattern but has sequence 0, so its class is
            // cleared and the method returns false.
            if(docSeqKey <= 0)
            {
                //if sequence is less than 1 then it's not a real record sequence
                docClass    = string.Empty;
            }

            if(docClass.IsNotNullOrWhitespace())
            {
                //if ClassType is not empty then convert to upper
                docClass = docClass.ToUpper();
            }

            //if the doc has a sequence that is greater than zero and a valid class byte then is should be recognized as a deliverable
            return docClass.IsNotNullOrWhitespace() && docSeqKey > 0;
        }

        public static bool IsTemplateSubject(USIDocumentModel document)
        {
            // Compares Subject with a fixed set of six codes; the comparison is exact and
            // case-sensitive.
            return (document.Subject == "STK" || document.Subject == "STA" || document.Subject == "STE" || document.Subject == "GLA" || document.Subject == "STJ" || document.Subject == "TXA");
        }

        //address legacy Close dialog manager
        public static CloseResult GetCloseWindowResult(string fullName, SaveAction saveAction)
        {
            // Looks the document up by file name alone, passing true as the second argument. A
            // sequence of 0 or less means it isn't a tracked document, so no dialog is shown and
            // the result is Unknown.
            var document    = AddInManager.LocalService.GetUSIDocumentModel(Path.GetFileName(fullName), true);
            if(document.Sequence <= 0)
                return CloseResult.Unknown;
            return AddInManager.WindowManager.ShowClosingWindow(document, saveAction);
        }

        public static bool ShouldContinueSave(CloseResult result)
        {
            // The three choices that settle the document let the save continue; Unknown and any
            // other result stop it.
            return (result == CloseResult.CheckInToBratelin || result == CloseResult.SaveToBratelin || result == CloseResult.DontSave);
        }

        public static void HandleDocumentResult(CloseResult result, string fullName, byte[] documentData)
        {
            // Does nothing without a server connection or for documents with no positive sequence.
            // This lookup passes false where the pre-close lookup passes true.
            if(!AddInManager.HasValidConnection)
                return;
            var document    = AddInManager.LocalService.GetUSIDocumentModel(Path.GetFileName(fullName), false);
            if(document.Sequence <= 0)
                return;
            switch(document.Status)
            {
                // For a checked-out document, the check-in and save choices upload documentData. A
                // save then checks the document out again to fullName so editing can go on, while
                // a plain check-in sets Sequence to -1 to mark the local copy for deletion below.
                case "CO":
                    {
                        if(result == CloseResult.CheckInToBratelin || result == CloseResult.SaveToBratelin)
                        {
                            var checkInResult = AddInManager.LocalService.CheckInDocument(document.Class, document.Sequence, documentData);
                            
                            // Server replies are matched as exact strings; any other reply is
                            // shown to the user as the error text.
                            if(checkInResult == "ALREADY CHECKED IN")
                            {
                                WindowManager.ShowErrorMessage(Dictionary.SharedPhrase.FileAlreadyCheckedIn);
                            }
                            else if(checkInResult == "SUCCESS")
                            {
                                if(result == CloseResult.SaveToBratelin)
                                {
                                    // The out argument replaces document with the model returned
                                    // by the new checkout.
                                    var checkOutResult = AddInManager.LocalService.CheckOutDocument(document.Class, document.Sequence, fullName, out document);
                                }
                                else
                                {
                                    document.Sequence = -1;
                                }
                            }
                            else
                            {
                                WindowManager.ShowErrorMessage(checkInResult);
                            }
                        }
                        else if(result == CloseResult.DontSave)
                        {
                            // Choosing not to save releases the checkout on the server, discarding
                            // the local edits.
                            AddInManager.LocalService.UndoCheckOut(document.Class, document.Sequence);
                        }
                        break;
                    }
                case "CI":
                    {
                        // A document that is already checked in can't be checked in again, so only
                        // the error is shown; a DontSave choice still queues the file below.
                        WindowManager.ShowErrorMessage(Dictionary.SharedPhrase.FileAlreadyCheckedIn);
                        break; 
                    }
                default:
                    {
                        //document status not determined
                        WindowManager.ShowErrorMessage(Dictionary.SharedPhrase.DocumentStatusCouldNotBeDetermined);
                        break;
                    }
            }

            // A discarded document is queued whatever its status was, and a checked-in one only
            // after a successful check-in set Sequence to -1, so a failed check-in keeps the file.
            // This line only adds the path to USIOffice.DeleteFiles.
            if(result == CloseResult.DontSave || (result == CloseResult.CheckInToBratelin && document.Sequence == -1))
            {
                USIOffice.DeleteFiles.Add(fullName);
            }
        }

        public static bool IsDocumentCheckedIn(string fullName)
        {
            var document = AddInManager.LocalService.GetUSIDocumentModel(Path.GetFileName(fullName), true);
            // IsConstructed is checked before Status, so an empty model never counts as checked
            // in.
            return document.IsConstructed() && document.Status == "CI";
        }

        public static bool IsBratelinEnabledDocumentAndValidUser(string name, bool allowCache)
        {
            if(AddInManager.HasValidConnection)
            {
                var document = AddInManager.LocalService.GetUSIDocumentModel(name, allowCache);
                if(document.Sequence > 0)
                {
                    // Only documents checked out ("CO") by the current user count; with no
                    // connection or no positive sequence the answer is false.
                    return (document.Status == "CO" && document.IsUsersDocument());
                }
            }
            return false;
        }

        /// <summary>
        /// Fallback parser for names that start with docClass and contain "_V" after the first
        /// character. The text between the class letter and "_V" is the sequence, the digits
        /// straight after "_V" are the version, and the text after the last dot is the extension.
        /// </summary>
        private static bool ManualPass(string docName, string docClass, out string foundClass, out int docSeqKey, out int versionNumber, out string docExtension)
        {
            docSeqKey = 0;
            versionNumber = 0;
            docExtension = string.Empty;
            foundClass = string.Empty;
            if(docName.StartsWith(docClass))
            {
                var indexOfUnderscoreV = docName.IndexOf("_V");
                if(indexOfUnderscoreV > 0)
                {
                    foundClass = docClass;
                    int.TryParse(docName.Substring(1, indexOfUnderscoreV - 1), out docSeqKey);
                    // Example: "8123_V1.XLSX" gives sequence 123 and version 1, and then extension
                    // "XLSX".
                    int.TryParse(new string(docName.Substring(indexOfUnderscoreV + 2).TakeWhile(char.IsDigit).ToArray()), out versionNumber);
                    if(docName.Contains("."))
                        docExtension = docName.Substring(docName.LastIndexOf(".") + 1);
                }
            }
            // A non-numeric middle leaves the sequence at 0, so the pass fails even though
            // foundClass was set, and the caller's final check clears the class.
            return docSeqKey > 0 ? true : false;
        }
    }
}
