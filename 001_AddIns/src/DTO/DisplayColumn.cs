/*
 * Extends the object column with two integer sizes, a minimum width and a width.
 */
using AddIns.Constants;
using AddIns.ServerAccess;
using Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations;

namespace AddIns.DTO
{
    public class DisplayColumn : ObjectColumn
    {
        public int MinimumWidth;
        public int Width;
    }
}
