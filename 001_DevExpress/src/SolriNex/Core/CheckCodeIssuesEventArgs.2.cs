/*
 * Event arguments that capture a code-issue check option at construction and expose it read-only,
 * so the option cannot change afterwards.
 */
namespace DevExpress.SolriNex.Core
{
    public class CheckCodeIssuesEventArgs : ProviderEventArgs
        {
      private CheckCodeIssuesOption _Option;
            public CheckCodeIssuesEventArgs(CheckCodeIssuesOption aOption)
      {
         _Option = aOption;
            }

      public CheckCodeIssuesOption Option
      {
         get { return _Option; }
            }
        }
}
