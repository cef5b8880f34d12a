/*
 * Four message-window kinds; Information is 0 and so is the default.
 */
namespace AddIns.Windows
{
    public enum MessageWindowStatus
    {
        Information,
        Success,
        Error,
        Warning
    }
}
