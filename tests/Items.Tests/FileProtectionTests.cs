using System.IO;
using TORTEZA.MailExaminerCommon;
using Xunit;

namespace Items.Tests
{
    /// <summary>002's FileProtection as 019 reads the attachment icon XML with it.</summary>
    public class FileProtectionTests
    {
        [Fact]
        public void DecryptXMLFile_ReturnsPlainXmlAsIs_NullForMissingFile()
        {
            string path = Path.Combine(Path.GetTempPath(), "Items.Tests.AttachIcon.xml");
            const string xml = "<?xml version=\"1.0\"?><Categories><Category DisplayName=\"Text\"/></Categories>";
            File.WriteAllText(path, xml);
            try
            {
                Assert.Equal(xml, new FileProtection().DecryptXMLFile(path));
                Assert.Null(new FileProtection().DecryptXMLFile(path + ".missing"));
                Assert.False(new FileProtection().EncryptXMLFile(path + ".missing"));
            }
            finally { File.Delete(path); File.Delete(path.Replace(".xml", ".xml_Temp.missing")); }
        }
    }
}
