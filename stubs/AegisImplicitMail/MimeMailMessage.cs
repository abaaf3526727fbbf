// Stand-in for AegisImplicitMail's message types (MimeMailMessage, MimeMailAddress, MimeAttachment, AttachmentLocation):
// thin subclasses of System.Net.Mail's message, address and attachment.
using System.Net.Mail;

namespace AegisImplicitMail
{
    public enum AttachmentLocation
    {
        Attachment,
        Inline
    }

    public class MimeMailMessage : MailMessage
    {
    }

    public class MimeMailAddress : MailAddress
    {
        public MimeMailAddress(string address) : base(address)
        {
        }
    }

    public class MimeAttachment : Attachment
    {
        public MimeAttachment(string fileName) : base(fileName)
        {
        }

        /// <summary>Inline parts are shown in the body (referred to by their ContentId); the others are attached files.</summary>
        public AttachmentLocation Location
        {
            get { return ContentDisposition.Inline ? AttachmentLocation.Inline : AttachmentLocation.Attachment; }
            set { ContentDisposition.Inline = value == AttachmentLocation.Inline; }
        }
    }
}
