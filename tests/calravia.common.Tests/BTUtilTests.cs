/*
 * Exercises archive and folder helpers against real files in a temporary directory that each test
 * gets for itself. It covers zipping and unzipping with a password, error codes for bad input,
 * version comparison at three precisions, the folder clearing modes, and building an extra file
 * then reading it back. xUnit creates a new instance for every test, so the constructor makes a
 * fresh root and Dispose deletes it recursively.
 */
using System;
using System.IO;
using calravia.common.Exceptions;
using calravia.common.utils;
using Xunit;

namespace calravia.common.Tests
{
    public class BTUtilTests : IDisposable
    {
        /// <summary>
        /// A GUID in N format, 32 hex digits without dashes, keeps the root distinct across runs,
        /// so leftovers from one run can't affect another.
        /// </summary>
        private readonly string _root = Path.Combine(Path.GetTempPath(), "btutil-" + Guid.NewGuid().ToString("N"));

        public BTUtilTests()
        {
            Directory.CreateDirectory(_root);
        }

        public void Dispose()
        {
            Directory.Delete(_root, true);
        }

        /// <summary>
        /// Puts one file at each depth (a.txt at the top, b.xml one level down, c.bin two levels
        /// down), so top-level behaviour can be told apart from recursive behaviour.
        /// </summary>
        private string MakeTree()
        {
            string src = Path.Combine(_root, "src");
            Directory.CreateDirectory(Path.Combine(src, "sub", "deep"));
            File.WriteAllText(Path.Combine(src, "a.txt"), "alpha");
            File.WriteAllText(Path.Combine(src, "sub", "b.xml"), "<b/>");
            File.WriteAllText(Path.Combine(src, "sub", "deep", "c.bin"), "gamma");
            return src;
        }

        [Fact]
        public void ZipThenUnzipAllGivesSameFiles()
        {
            string src = MakeTree();
            string zip = Path.Combine(_root, "out.zip");
            // With the *.* pattern, files from every depth end up in the archive, because all
            // three are found again after unzipping.
            BTUtil.Zip(zip, "pwd", src, "*.*");

            string dst = Path.Combine(_root, "dst");
            // The assertions show that the nested folder structure is recreated under dst; what
            // the boolean argument changes is not checked.
            BTUtil.UnzipAll(zip, "pwd", dst, true);
            Assert.Equal("alpha", File.ReadAllText(Path.Combine(dst, "a.txt")));
            Assert.Equal("<b/>", File.ReadAllText(Path.Combine(dst, "sub", "b.xml")));
            Assert.Equal("gamma", File.ReadAllText(Path.Combine(dst, "sub", "deep", "c.bin")));

            Assert.True(BTUtil.IsZipPwdCorrect(zip, "pwd"));
            // A wrong password must produce false instead of an exception.
            Assert.False(BTUtil.IsZipPwdCorrect(zip, "wrong"));
        }

        [Fact]
        public void UnzipOfMissingArchiveFails()
        {
            // A missing archive must surface as a BTException carrying the code checked below, not
            // as a raw file-system exception.
            BTException ex = Assert.Throws<BTException>(() => BTUtil.UnzipAll(Path.Combine(_root, "none.zip"), "", _root));
            Assert.Equal(10007, ex.ErrorCode);
        }

        [Fact]
        public void CompareVersionsOutcomes()
        {
            // With Full precision, the third parts decide the result (15 against 04). With
            // MajorMinor, the third parts are ignored and 1.02 equals 1.02.
            Assert.Equal(BTUtil.CheckResult.Greater, BTUtil.CompareVersions("1.02.15", "1.02.04", BTUtil.PrecisionRequired.Full));
            Assert.Equal(BTUtil.CheckResult.Equal, BTUtil.CompareVersions("1.02.15", "1.02.04", BTUtil.PrecisionRequired.MajorMinor));
            // Parts compare as numbers, not as text: as strings "2" would sort after "04", yet the
            // result here is Less.
            Assert.Equal(BTUtil.CheckResult.Less, BTUtil.CompareVersions("1.2", "1.04", BTUtil.PrecisionRequired.MajorMinor));
            // Pins the outcome when the other version has a * part and one more part than this
            // one.
            Assert.Equal(BTUtil.CheckResult.Less, BTUtil.CompareVersions("1.2", "1.*.7", BTUtil.PrecisionRequired.Full));
            Assert.Equal(BTUtil.CheckResult.Greater, BTUtil.CompareVersions("3.0.0", "2.9.9", BTUtil.PrecisionRequired.MajorOnly));
        }

        [Fact]
        public void ClearFolderOptions()
        {
            string src = MakeTree();
            // filesOnly removes a.txt at the top but leaves sub/b.xml in place, so this mode does
            // not recurse.
            BTUtil.ClearFolder(src, BTUtil.DeleteOptions.filesOnly);
            Assert.False(File.Exists(Path.Combine(src, "a.txt")));
            Assert.True(File.Exists(Path.Combine(src, "sub", "b.xml")));

            // filesAndSubdirectories empties src, subfolders included, but keeps src itself.
            BTUtil.ClearFolder(src, BTUtil.DeleteOptions.filesAndSubdirectories);
            Assert.True(Directory.Exists(src));
            Assert.Empty(Directory.GetFileSystemEntries(src));

            BTUtil.ClearFolder(src, BTUtil.DeleteOptions.directoryAndFiles);
            Assert.False(Directory.Exists(src));
            // A second call on a folder that is already gone must not throw.
            BTUtil.ClearFolder(src, BTUtil.DeleteOptions.directoryAndFiles);
        }

        [Fact]
        public void ExtraFileBuiltThenRead()
        {
            string src = MakeTree();
            ExtraXmlInfo info = new ExtraXmlInfo { Id = "X1", Dir = "3", Name = "sounds", Type = "AUDIO", Ver = "1.2.3", SwName = "conf", SwVer = "2.0" };
            // The returned file name is the Type followed by Ver with its dots removed, plus .xtz:
            // AUDIO and 1.2.3 give AUDIO123.xtz.
            string extra = ExtraFileManager.BuildExtraFile(src, _root, Path.Combine(_root, "work"), "pw", info);
            Assert.Equal("AUDIO123.xtz", Path.GetFileName(extra));

            // Reading the built file back with the same password returns the fields that were
            // given to BuildExtraFile.
            ExtraXmlInfo read = ExtraFileManager.GetExtraXmlInfo(_root, "pw", extra);
            Assert.Equal("X1", read.Id);
            Assert.Equal("3", read.Dir);
            Assert.Equal("1.2.3", read.Ver);
            Assert.Equal("conf", read.SwName);
        }

        [Fact]
        public void ExtraFileWithoutNumericFolderRefused()
        {
            string src = MakeTree();
            string zip = Path.Combine(_root, "bad.xtz");
            // This plain zip of the tree holds only a folder named sub, which is not numeric, so
            // GetExtraXmlInfo must refuse it with extraStructNotValid_NoDir.
            BTUtil.Zip(zip, "pw", src, "*.*");
            BTException ex = Assert.Throws<BTException>(() => ExtraFileManager.GetExtraXmlInfo(_root, "pw", zip));
            Assert.Equal((int)ErrorCodes.extraStructNotValid_NoDir, ex.ErrorCode);
        }
    }
}
