using System;
using System.Collections.Generic;
using System.Security.Cryptography;
using System.Text;
using TORTEZA.MessagingHelper;
using TORTEZA.SysMessagingItems;
using Xunit;

namespace Items.Tests
{
    /// <summary>010's mail MD5 fingerprint from the configured fields.</summary>
    public class MailHashTests
    {
        static string Md5(string p_strText)
        {
            var sb = new StringBuilder();
            foreach (byte b in MD5.Create().ComputeHash(Encoding.ASCII.GetBytes(p_strText))) sb.Append(b.ToString("X2"));
            return sb.ToString();
        }

        static Mail NewMail(string p_strBody)
        {
            var mail = new Mail { Subject = "Quarterly report", Body = p_strBody, ReceivedDateTime = new DateTime(2020, 3, 4, 5, 6, 7) };
            mail.Attachments.Add(new Attachment { FileName = "a.txt" });
            mail.Attachments.Add(new Attachment { FileName = "b.pdf" });
            return mail;
        }

        [Fact]
        public void ConfiguredFields_AreJoinedInListOrder_BodyIgnoresSpaces_UnknownNamesSkipped()
        {
            var calc = new HashCodeCalculator();
            var fields = new List<string> { "Subject", MessageCLASS.ReceivedDateTime, MessageCLASS.AttachmentsFileName, MessageCLASS.Body, "subject" };

            string hash = calc.getMailHashCode(NewMail("see the figures"), fields);

            Assert.Equal(Md5("Quarterly report,2020-03-04 05:06:07,a.txt-b.pdf," + Md5("seethefigures")), hash);
            Assert.Equal(hash, calc.getMailHashCode(NewMail("  see   the figures "), fields));
            fields.Reverse();
            Assert.NotEqual(hash, calc.getMailHashCode(NewMail("see the figures"), fields));
            Assert.Null(calc.getMailHashCode(NewMail("x"), new List<string>()));
        }
    }
}
