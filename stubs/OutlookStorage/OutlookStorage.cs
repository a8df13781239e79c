// Stands in for OutlookStorage (an Outlook .msg reader that no registry serves): Message, Recipient and
// Attachment read a .msg stream through the MsgReader package.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Storage = MsgReader.Outlook.Storage;
using MsgRecipientType = MsgReader.Outlook.RecipientType;

namespace OutlookStorage
{
    public enum RecipientType { Unknown, To, CC, BCC }

    public class Message : IDisposable
    {
        readonly byte[] _bytes;
        readonly Lazy<Storage.Message> _msg;

        /// <summary>Keeps the stream's bytes; they are parsed when a member is first read.</summary>
        public Message(Stream stream)
        {
            using (var ms = new MemoryStream())
            {
                stream.CopyTo(ms);
                _bytes = ms.ToArray();
            }
            // The bytes are parsed only when a member is first read, so a stream that is not a
            // .msg file raises no error in this constructor, unlike OutlookStorage, which opens
            // the storage in its constructor and fails there.
            _msg = new Lazy<Storage.Message>(() => new Storage.Message(new MemoryStream(_bytes)));
        }

        Message(Storage.Message embedded) { _msg = new Lazy<Storage.Message>(() => embedded); }

        public string Subject => _msg.Value.Subject;

        public string BodyText => _msg.Value.BodyText;

        /// <summary>The sender's address, or the sender's name where the message has no address.</summary>
        public string From
        {
            get
            {
                var sender = _msg.Value.Sender;
                return sender == null ? "" : string.IsNullOrEmpty(sender.Email) ? sender.DisplayName : sender.Email;
            }
        }

        public DateTime ReceivedOrSentTime => (_msg.Value.ReceivedOn ?? _msg.Value.SentOn)?.LocalDateTime ?? DateTime.MinValue;

        public List<Recipient> Recipients => _msg.Value.Recipients.Select(r => new Recipient(r)).ToList();

        public List<Attachment> Attachments => _msg.Value.Attachments.OfType<Storage.Attachment>().Select(a => new Attachment(a)).ToList();

        /// <summary>The messages attached to this one.</summary>
        public List<Message> Messages => _msg.Value.Attachments.OfType<Storage.Message>().Select(m => new Message(m)).ToList();

        public void Save(string fileName)
        {
            if (_bytes != null)
                File.WriteAllBytes(fileName, _bytes);
            else
                _msg.Value.Save(fileName);
        }

        public void Dispose()
        {
            if (_msg.IsValueCreated) _msg.Value.Dispose();
        }
    }

    public class Recipient
    {
        internal Recipient(Storage.Recipient r)
        {
            DisplayName = r.DisplayName;
            Type = r.Type == MsgRecipientType.To ? RecipientType.To : r.Type == MsgRecipientType.Cc ? RecipientType.CC
                : r.Type == MsgRecipientType.Bcc ? RecipientType.BCC : RecipientType.Unknown;
        }

        public RecipientType Type { get; }

        public string DisplayName { get; }
    }

    public class Attachment
    {
        internal Attachment(Storage.Attachment a)
        {
            Filename = a.FileName;
            Data = a.Data;
        }

        public string Filename { get; }

        public byte[] Data { get; }
    }
}
