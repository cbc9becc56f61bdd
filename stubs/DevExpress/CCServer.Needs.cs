// Stands in for DevExpress: the mail-merge events of RichEditDocumentServer that 002 CCServer's MailFormatter handles.
using System;

namespace DevExpress.XtraRichEdit
{
    public partial class RichEditDocumentServer
    {
        public event MailMergeStartedEventHandler MailMergeStarted;
        public event MailMergeFinishedEventHandler MailMergeFinished;
    }

    public delegate void MailMergeStartedEventHandler(object sender, MailMergeStartedEventArgs e);
    public delegate void MailMergeFinishedEventHandler(object sender, MailMergeFinishedEventArgs e);

    public class MailMergeStartedEventArgs : EventArgs { }
    public class MailMergeFinishedEventArgs : EventArgs { }
}
