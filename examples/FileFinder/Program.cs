using System;
using System.Collections;
using System.Data;
using System.IO;
using TORTEZA.PrinoVex.Recovery.SysFileFinder.FileFinderEngine;

namespace FileFinderExample
{
    /// <summary>
    /// The recovery program's part: list this machine's drives, find the .pst files on them, list the
    /// domain's hosts. Drive C: is the folder FileFinderSample beside the program (setting "WmiDrives").
    /// </summary>
    internal static class Program
    {
        private static int Main(string[] args)
        {
            CreateSample(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FileFinderSample"));
            FileFinder l_objFinder = new FileFinder();
            l_objFinder.FileFound += (sender, e) => Console.WriteLine("FileFound: {0} | {1} | {2} | {3} GB", e.MachineName, e.FileName, e.FilePath, e.FileSize);

            string l_strMachine = Environment.MachineName;
            ArrayList l_lstDrives = l_objFinder.GetDriveListOnRemoteMachine(l_strMachine, string.Empty, string.Empty);
            Console.WriteLine("Drives of {0}: {1}", l_strMachine, string.Join(", ", l_lstDrives.ToArray()));

            Console.WriteLine("Search for \"pst\":");
            DataTable l_dtFiles = l_objFinder.Search(FileFinder.MachineType.Local, l_strMachine, string.Empty, string.Empty, "pst", l_lstDrives);
            Console.WriteLine("{0} | {1} | {2} | {3} (GB)", FileInfoColumns.MACH_NAME, FileInfoColumns.FILE_NAME, FileInfoColumns.FILE_PATH, FileInfoColumns.FILE_SIZE);
            foreach (DataRow l_dr in l_dtFiles.Rows)
                Console.WriteLine(string.Join(" | ", l_dr.ItemArray));

            Console.WriteLine("Search with an empty extension:");
            try
            {
                l_objFinder.Search(FileFinder.MachineType.Local, l_strMachine, string.Empty, string.Empty, string.Empty, l_lstDrives);
            }
            catch (Exception l_objEx)
            {
                Console.WriteLine("{0}: {1}", l_objEx.GetType().Name, l_objEx.Message);
            }

            Console.WriteLine("Hosts in the domain: {0}", string.Join(", ", l_objFinder.GetHostNamesInCurrentDomain().ToArray()));
            return 0;
        }

        /// <summary>
        /// Two mail stores and a text file, in a subfolder too (sizes only matter, so the stores are sparse).
        /// </summary>
        private static void CreateSample(string p_strFolder)
        {
            Directory.CreateDirectory(Path.Combine(p_strFolder, "Mail"));
            SetSize(Path.Combine(p_strFolder, "Mail", "Archive 2019.pst"), 3L * 1024 * 1024);
            SetSize(Path.Combine(p_strFolder, "Outlook.pst"), 1536L * 1024);
            File.WriteAllText(Path.Combine(p_strFolder, "readme.txt"), "Not a mail store.\n");
        }

        private static void SetSize(string p_strFile, long p_lSize)
        {
            using (FileStream l_objStream = new FileStream(p_strFile, FileMode.OpenOrCreate))
                l_objStream.SetLength(p_lSize);
        }
    }
}
