using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.IO;
using TORTEZA.PrinoVex.Recovery.SysFileFinder.FileFinderEngine;
using Xunit;

namespace Finder.Tests
{
    /// <summary>
    /// The file finder through the WMI and directory stand-ins; drive C: is the folder FinderTestDrive
    /// beside the tests, filled here with two .pst files and a .txt file.
    /// </summary>
    public class FinderTests : IDisposable
    {
        private readonly string m_strDrive = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FinderTestDrive");
        private readonly FileFinder m_objFinder = new FileFinder();

        public FinderTests()
        {
            Directory.CreateDirectory(Path.Combine(m_strDrive, "Mail"));
            File.WriteAllBytes(Path.Combine(m_strDrive, "Mail", "Archive.pst"), new byte[1024 * 1024]);
            File.WriteAllBytes(Path.Combine(m_strDrive, "Outlook.pst"), new byte[2 * 1024 * 1024]);
            File.WriteAllText(Path.Combine(m_strDrive, "notes.txt"), "text");
        }

        public void Dispose()
        {
            Directory.Delete(m_strDrive, true);
        }

        private DataTable SearchPst()
        {
            return m_objFinder.Search(FileFinder.MachineType.Local, Environment.MachineName, "", "", "pst", new ArrayList { "C:" });
        }

        [Fact]
        public void Search_FindsThePstFilesWithSizesAndRaisesFileFound()
        {
            var l_lstFound = new List<string>();
            m_objFinder.FileFound += (s, e) => l_lstFound.Add(e.FileName + "|" + e.FilePath + "|" + e.FileSize);

            DataTable l_dt = SearchPst();

            var l_lstRows = new List<string>();
            foreach (DataRow l_dr in l_dt.Rows)
                l_lstRows.Add(l_dr[FileInfoColumns.FILE_NAME] + "|" + l_dr[FileInfoColumns.FILE_PATH] + "|" + l_dr[FileInfoColumns.FILE_SIZE]);
            l_lstRows.Sort();
            Assert.Equal(new[] {
                "Archive|" + Path.Combine(m_strDrive, "Mail", "Archive.pst") + "|0.00098",
                "Outlook|" + Path.Combine(m_strDrive, "Outlook.pst") + "|0.00195" }, l_lstRows);
            l_lstFound.Sort();
            Assert.Equal(l_lstRows, l_lstFound);
        }

        [Fact]
        public void StopSearch_FromFileFoundEndsThatSearchOnly()
        {
            int l_iEvents = 0;
            FileFinder.OnFileFound l_objStop = (s, e) => { l_iEvents++; m_objFinder.StopSearch(); };
            m_objFinder.FileFound += l_objStop;

            Assert.Equal(0, SearchPst().Rows.Count);
            Assert.Equal(1, l_iEvents);
            m_objFinder.FileFound -= l_objStop;
            Assert.Equal(2, SearchPst().Rows.Count);
            // A stop after the search has ended does not cancel the next one.
            m_objFinder.StopSearch();
            Assert.Equal(2, SearchPst().Rows.Count);
        }

        [Theory]
        [InlineData("", "u", "p", "pst", 1, "Machine name cannot be null or empty")]
        [InlineData("host", "", "p", "pst", 1, "User name cannot be null or empty for network machine")]
        [InlineData("host", "u", "", "pst", 1, "Password cannot be null or empty for network machine")]
        [InlineData("host", "u", "p", "", 1, "Extension cannot be null or empty")]
        [InlineData("host", "u", "p", "pst", 0, "Drive list is either null or empty")]
        public void Search_BadArgument_ThrowsFileFinderException(string machine, string user, string password, string ext, int drives, string message)
        {
            ArrayList l_lstDrives = new ArrayList();
            for (int i = 0; i < drives; i++)
                l_lstDrives.Add("C:");

            Exception l_objEx = Assert.ThrowsAny<Exception>(() => m_objFinder.Search(FileFinder.MachineType.Network, machine, user, password, ext, l_lstDrives));

            Assert.Equal("FileFinderException", l_objEx.GetType().Name);
            Assert.EndsWith("has some invalid arguments. " + message, l_objEx.Message);
        }

        [Fact]
        public void GetDriveListOnRemoteMachine_ListsTheFixedDisks()
        {
            Assert.Equal(new object[] { "C:" }, m_objFinder.GetDriveListOnRemoteMachine(Environment.MachineName, "", "").ToArray());
        }

        [Fact]
        public void GetHostNamesInCurrentDomain_ListsTheComputers()
        {
            Assert.Equal(new object[] { "PC01", "PC02", "FILESRV" }, m_objFinder.GetHostNamesInCurrentDomain().ToArray());
        }
    }
}
