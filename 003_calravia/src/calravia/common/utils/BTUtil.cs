/*
 * Static helpers for copying, moving and deleting folders and files, for stream and byte-array
 * handling, for ZIP archives through SharpZipLib, for images, for XML output, for version
 * comparison and for looking up a process owner through WMI. The ZIP and unzip overloads each
 * funnel into one worker method, and the unzip worker checks every entry path with
 * IsPathInsideFolder before writing. Folder clearing, unzipping and the password check all delete
 * through SafeDeleteFile and SafeDeleteDirectory. Many methods turn failures into BTException
 * carrying an ErrorCodes value, and this drops the original exception. The only shared state is
 * the guiResources image cache, which is filled by SafeLoadImage and emptied entry by entry by
 * SafeDisposeImage.
 */
using System;
using System.Collections;
using System.IO;
using System.Collections.Generic;
using System.Management;
using System.Xml;
using System.Text;
using System.Drawing;
using System.Drawing.Imaging;
using ICSharpCode.SharpZipLib.Zip;
using Xml = System.Xml;
using System.Runtime.InteropServices;


namespace calravia.common.utils
{
    /// <summary>
    /// Holds static members only, apart from the private instance method RemoveFiles, and the
    /// nested enums and MyZipEntry are reached as BTUtil.X from outside.
    /// </summary>
    public class BTUtil
    {
        /// <summary>
        /// Declares an entry point in the native library BTTool.Dll that takes a file path and
        /// returns a 64-bit integer; it has no managed body, so the DLL must be loadable at the
        /// first call or a DllNotFoundException or EntryPointNotFoundException is raised.
        /// </summary>
        [DllImport("BTTool.Dll")]
        public static extern long GetPOSIX_CRC_FromFile(string file);
        /// <summary>
        /// Result of CompareVersions, read from the first operand's side; undefined is returned
        /// only when the precision switch breaks out without returning.
        /// </summary>
        public enum CheckResult
        {
            undefined = -1,
            Greater = 0,
            Less = 1,
            Equal = 2
        }
        /// <summary>
        /// Picks how many dotted parts CompareVersions looks at: the first part, the first two, or
        /// all of them (Full goes through the default branch).
        /// </summary>
        public enum PrecisionRequired
        {
            MajorOnly,
            MajorMinor,
            Full
        }
        /// <summary>
        /// Mode for ClearFolder: filesOnly removes the files directly inside the folder,
        /// directoryAndFiles removes the folder itself with everything in it, and
        /// filesAndSubdirectories empties the folder but keeps it.
        /// </summary>
        public enum DeleteOptions
        {
            filesOnly,
            directoryAndFiles,
            filesAndSubdirectories
        }


        /// <summary>
        /// Recursive worker for copy and move: source=true deletes each original after copying it.
        /// moveIfEmpty=false skips creating a destination folder that has no direct files, but a
        /// deeper folder's CreateDirectory call still builds its parents, so only empty leaf
        /// folders are left out.
        /// </summary>
        private static void CopyMoveFolder(DirectoryInfo d, string dest, bool source, bool moveIfEmpty)
        {
            FileInfo[] allFiles = d.GetFiles();
            if (allFiles.Length > 0 || moveIfEmpty)
            {
                System.IO.Directory.CreateDirectory(dest);
            }

            foreach (FileInfo file in allFiles)
            {
                // Overwrite is on, so files already at the destination are replaced without error.
                file.CopyTo(Path.Combine(dest, file.Name), true);
                if (source)
                {
                    // Files are deleted one at a time after their own copy, so an exception
                    // partway through leaves some files at the source and some only at the
                    // destination.
                    file.Delete();
                }
            }
            DirectoryInfo[] Folders = d.GetDirectories();



            foreach (DirectoryInfo folder in Folders)
            {
                // Depth-first recursion, with each subfolder's destination path mirroring its name
                // under dest.
                CopyMoveFolder(folder, Path.Combine(dest, folder.Name), source, moveIfEmpty);
            }
            if (source)
            {
                // Non-recursive Delete succeeds only because the loops above already removed every
                // file and the recursive calls removed every subfolder.
                d.Delete();
            }
        }

        /// <summary>
        /// Copies without deleting the source; any failure, including a missing source folder,
        /// becomes BTException unableToCopyFolder.
        /// </summary>
        public static void CopyFolder(string source, string dest)
        {
            try
            {
                CopyMoveFolder(new DirectoryInfo(source), dest, false, false);
            }

            catch (Exception)
            {
                throw new Exceptions.BTException((int)ErrorCodes.unableToCopyFolder);
            }
        }

     
        /// <summary>
        /// Tries a plain rename first; Directory.Move throws IOException for example across volumes
        /// or when the destination exists, and then the copy-and-delete fallback runs. Exceptions
        /// from the fallback and non-IO exceptions from Move are not wrapped.
        /// </summary>
        public static void MoveFolder(string source, string dest)
        {
            try
            {

                Directory.Move(source, dest);
            }
            catch (IOException)
            {
                CopyMoveFolder(new DirectoryInfo(source), dest, true, false);
            }
        }

        /// <summary>
        /// Creates or truncates the destination file; the FileStream opened here is disposed by the
        /// stream overload.
        /// </summary>
        public static void Copy(Stream source, string destinationPath)
        {
            Copy(source, new FileStream(destinationPath, FileMode.Create));
        }

        /// <summary>Copies the contents of one stream to another.</summary>
        public static void Copy(Stream source, Stream target)
        {
            // Both streams are disposed when copying ends, so ownership of source and target
            // passes to this method and the caller must not use them afterwards.
            using (source)
            using (target)
            {
                // Copies in 64 KiB chunks until Read returns 0, which marks the end of the source
                // stream.
                byte[] data = new byte[65536];
                int bytesRead;
                while ((bytesRead = source.Read(data, 0, data.Length)) > 0)
                    target.Write(data, 0, bytesRead);
                target.Flush();
            }
        }

        /// <summary>
        /// Two nulls count as equal and one null as unequal; otherwise arrays match only with equal
        /// length and equal bytes at every index, for example {1,2} and {1,2,0} differ on length
        /// alone.
        /// </summary>
        public static bool CompareByteArrays(byte[] data1, byte[] data2)
        {
            if (data1 == null && data2 == null)
                return true;

            if (data1 == null || data2 == null)
                return false;

            if (data1.Length != data2.Length)
                return false;

            for (int i = 0; i < data1.Length; i++)
                if (data1[i] != data2[i])
                    return false;

            return true;
        }
        /// <summary>
        /// Builds a new array of the input's runtime type through Activator, which fits
        /// single-dimension arrays, and copies the overlapping part; for example a 2-element string
        /// array resized to 3 keeps both strings and ends with null, and a shrink drops the tail.
        /// </summary>
        public static Array ReDimPreserve(Array input, int size)
        {
            Type t = input.GetType();
            Array output = (Array)Activator.CreateInstance(t, size);
            Array.Copy(input, output, Math.Min(input.Length, output.Length));
            return output;
        }

        public static bool BufferContainsStrings(string buffer, string[] tokens)
        {
            return BufferContainsStrings(buffer, tokens, false);
        }

        /// <summary>
        /// True only when every token is found in the given order. Each search starts one character
        /// past the start of the previous match, so tokens may overlap; for example "OK\rOK" holds
        /// ["OK","OK"] (found at 0, then at 3) but not ["OK","OK","OK"]. An empty or null token
        /// list gives false.
        /// </summary>
        public static bool BufferContainsStrings(string buffer, string[] tokens, bool debug)
        {
            if (tokens == null || tokens.Length == 0)
                return false;

            int iStartIndex = 0;
            try
            {
                for (int i = 0; i < tokens.Length; i++)
                {
                    // The debug output replaces carriage returns with the text "LF" so the printed
                    // buffer stays on one line.
                    if (debug)
                        Console.WriteLine("[BufferContainsStrings] buffer = " + buffer.Replace("\r", "LF"));
                    // A null buffer raises NullReferenceException here and a null token raises
                    // ArgumentNullException; both leave the method unchanged through the rethrow
                    // below.
                    int iIndex = buffer.IndexOf(tokens[i], iStartIndex);
                    if (iIndex > -1)
                    {
                        // move the startIndex to this new offset
                        iStartIndex = iIndex + 1;
                        if (debug)
                            Console.WriteLine("[BufferContainsStrings] found '{0}' at offset {1}", tokens[i].Replace("\r", "LF"), iStartIndex);
                    }
                    else
                    {
                        if (debug)
                            Console.WriteLine("[BufferContainsStrings] cannot find: " + tokens[i].Replace("\r", "LF"));
                        return false;
                    }
                }
                if (debug)
                    Console.WriteLine("[BufferContainsStrings] all ACK strings found!");
            }
            catch (Exception)
            {
                // A bare throw keeps the original exception and stack trace, so callers see the
                // same exception as without this try block.
                throw;
            }
            return true;
        }

        // Waits until the stream is closed and returns a byte[] holding
        // all the data from it. You may prefer to call ReadFully() with
        // a FileStream, in which case you can pass in the stream length
        // as the initialLength.
        public static byte[] ReadFully(Stream stream, Int32 initialLength)
        {
            // If we've been passed an unhelpful initial length, just
            // use 32K.
            if (initialLength < 1)
            {
                initialLength = 32768;
            }

            // The buffer doubles whenever it fills. For example, with initialLength 4 and a 6-byte
            // stream: 4 bytes fill it, ReadByte gets the 5th, the buffer grows to 8 with read=5,
            // one more byte arrives, Read returns 0 and the result is shrunk to 6 bytes. The
            // stream is not closed.
            Byte[] buffer = new Byte[initialLength];
            Int32 read = 0;

            Int32 chunk;
            // Read may return fewer bytes than asked for, so the offset is moved forward by what
            // actually arrived until Read returns 0.
            while ((chunk = stream.Read(buffer, read, buffer.Length - read)) > 0)
            {
                read += chunk;

                // If we've reached the end of our buffer, check to see if theres
                // any more information
                if (read == buffer.Length)
                {
                    // Reading one byte ahead tells a stream that ended exactly at the buffer size
                    // from a longer one, so an exact fit returns the buffer without growing or
                    // copying it.
                    Int32 nextByte = stream.ReadByte();

                    // End of stream? If so, we're done
                    if (nextByte == -1)
                    {
                        return buffer;
                    }

                    // Nope. Resize the buffer, put in the byte we've just
                    // read, and continue
                    Byte[] newBuffer = new Byte[buffer.Length * 2];
                    Array.Copy(buffer, newBuffer, buffer.Length);
                    newBuffer[read] = (Byte)nextByte;
                    buffer = newBuffer;
                    read++;
                }
            }
            // Buffer is now too big. Shrink it.
            Byte[] ret = new Byte[read];
            Array.Copy(buffer, ret, read);
            return ret;
        }
        #region cartelle


        /// <summary>
        /// Directory.CreateDirectory also builds any missing parent folders; every failure becomes
        /// BTException cantCreateDir with an empty message.
        /// </summary>
        public static void CreateFolder(string dir)
        {
            try
            {
                if (!Directory.Exists(dir))
                {
                    Directory.CreateDirectory(dir);
                }
            }
            catch (Exception)
            {
                throw new Exceptions.BTException((int)ErrorCodes.cantCreateDir, string.Empty);
            }
        }

        /// <summary>
        /// A missing folder returns silently. The three options are tested by separate ifs and only
        /// one can match. Exceptions from the delete helpers become BTException cantDeleteDir, but
        /// SafeDeleteFile can swallow a second failed attempt, so a file may remain with no
        /// exception raised.
        /// </summary>
        public static void ClearFolder(string dir, DeleteOptions options)
        {

            try
            {
                if (!Directory.Exists(dir)) return;
                if (options == DeleteOptions.directoryAndFiles)
                {
                    // delete the directory including subdirectories
                    if (Directory.Exists(dir))
                    {
                        // SafeDeleteDirectory rejects a few fixed system roots with
                        // ArgumentException, which the catch below turns into cantDeleteDir as
                        // well.
                        SafeDeleteDirectory(dir);
                    }
                    return;
                }
                if (options == DeleteOptions.filesOnly)
                {
                    // delete only the available Files
                    string[] files = Directory.GetFiles(dir);
                    // Only files directly in dir are deleted; subfolders and their contents stay.
                    foreach (string f in files)
                    {
                        SafeDeleteFile(f);
                    }
                }

                if (options == DeleteOptions.filesAndSubdirectories)
                {
                    // delete first any found file
                    string[] files = Directory.GetFiles(dir);
                    // Files are removed first, then each subfolder with all its contents, leaving
                    // dir itself in place but empty.
                    foreach (string f in files)
                    {
                        SafeDeleteFile(f);
                    }
                    // delete any available subdirectory
                    string[] subDirs = Directory.GetDirectories(dir);
                    foreach (string subDir in subDirs)
                    {
                        SafeDeleteDirectory(subDir);
                    }
                }

            }
            catch (Exception)
            {
                throw new Exceptions.BTException((int)ErrorCodes.cantDeleteDir, string.Empty);
            }
        }



        #endregion

        #region Zip

        /// <summary>
        /// Pairs a file on disk with the folder it should sit in inside the archive; a null or
        /// empty relative path puts the entry at the archive root.
        /// </summary>
        public class MyZipEntry
        {
            private string _inputFileAbsolutePath = null;
            private string _zipEntryRelativePath = null;

            public string InputFileAbsolutePath
            {
                get { return _inputFileAbsolutePath; }
                set { _inputFileAbsolutePath = value; }
            }

            public string ZipEntryRelativePath
            {
                get { return _zipEntryRelativePath; }
                set { _zipEntryRelativePath = value; }
            }

            public MyZipEntry(string fileToZipAbsolutePath, string zipRelativePath)
            {
                _zipEntryRelativePath = zipRelativePath;
                _inputFileAbsolutePath = fileToZipAbsolutePath;
            }
        }

        /// <summary>
        /// Zip a list of files to an output zipFile.
        /// </summary>
        /// <param name="zipFileFullPath"></param>
        /// <param name="zipPassword"></param>
        /// <param name="filesToZip"></param>
        public static void Zip(string zipFileFullPath, string zipPassword, List<string> filesToZip)
        {
            // Every file is placed at the archive root, so only the file name, without its
            // folders, becomes the entry name.
            List<MyZipEntry> theList = new List<BTUtil.MyZipEntry>();
            foreach (string f in filesToZip)
            {
                MyZipEntry ze = new MyZipEntry(f, string.Empty);
                theList.Add(ze);
            }
            Zip(zipFileFullPath, zipPassword, theList);
        }

        /// <summary>
        /// Zips the list of files as single entry in destination Zip file
        /// </summary>
        /// <param name="zipFileFullPath"></param>
        /// <param name="zipPassword"></param>
        /// <param name="filesToZip">List of (absolutePath, relativezipPath) (only the first one is relevant)</param>
        public static void Zip(string zipFileFullPath, string zipPassword, List<MyZipEntry> filesToZip)
        {
            try
            {
                // File.Create overwrites an existing archive. The password is set before any entry
                // is added, so it applies to every entry written after it.
                using (ZipOutputStream s = new ZipOutputStream(File.Create(zipFileFullPath)))
                {
                    s.Password = zipPassword;
                    foreach (MyZipEntry filetozip in filesToZip)
                    {
                        // Input files that do not exist are skipped without error, so the archive
                        // can end up with fewer entries than the list, or none.
                        if (File.Exists(filetozip.InputFileAbsolutePath))
                        {
                            ZipEntry entry = null;
                            using (FileStream fs = File.OpenRead(filetozip.InputFileAbsolutePath))
                            {
                                // Each file is loaded into memory in one buffer sized to its
                                // length before it is written to the archive.
                                byte[] buffer = new byte[fs.Length];
                                fs.Read(buffer, 0, buffer.Length);
                                // Entry name is the relative folder plus "/" plus the bare file
                                // name; for example relative "docs" with C:\a\b.txt gives
                                // "docs/b.txt", and an empty relative path gives "b.txt".
                                entry = new ZipEntry((string.IsNullOrEmpty(filetozip.ZipEntryRelativePath) ? "" : filetozip.ZipEntryRelativePath + "/") + Path.GetFileName(filetozip.InputFileAbsolutePath));
                                s.PutNextEntry(entry);
                                s.Write(buffer, 0, buffer.Length);
                                s.Flush();
                            }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                // The original stack trace text travels as the BTException message, while the
                // exception object itself is dropped.
                throw new calravia.common.Exceptions.BTException((int)ErrorCodes.unableToZipFile, e.StackTrace);
            }
        }


        /// <summary>
        /// Makes an archive folder name from a disk path: with baseDir "C:\src" and curDir
        /// "C:\src\a\b" the prefix is removed to give "a\b", then backslashes become "/" to give
        /// "a/b".
        /// </summary>
        private static string GetZipDirName(string curDir, string baseDir)
        {
            string res = curDir.Replace(baseDir + Path.DirectorySeparatorChar, "");
            res = res.Replace("\\", "/");
            return res;
        }

        /// <summary>
        /// Zips the files of a folder and its subfolders matching the search patterns (separated by ';').
        /// </summary>
        /// <param name="zipFileFullPath"></param>
        /// <param name="zipPassword"></param>
        /// <param name="sourceFolder"></param>
        /// <param name="searchPattern"></param>
        public static void Zip(string zipFileFullPath, string zipPassword, string sourceFolder, string searchPattern)
        {
            // Writes every file matching the patterns in sourceFolder and its subfolders, keeping
            // the folder layout inside the archive; any failure becomes BTException
            // unableToZipFile and drops the original error.
            try
            {
                using (ZipOutputStream s = new ZipOutputStream(File.Create(zipFileFullPath)))
                {
                    s.Password = zipPassword;

                    // get all directories in this folder and subfolders
                    string[] alldirs = Directory.GetDirectories(sourceFolder, "*.*", SearchOption.AllDirectories);
                    // resize to add my main dir :-)
                    alldirs = (string[])(ReDimPreserve(alldirs, alldirs.Length + 1));
                    // sourceFolder is added as the last item of the grown array, so files at the
                    // root are written after those of every subfolder.
                    alldirs[alldirs.Length - 1] = sourceFolder;

                    foreach (string dir in alldirs)
                    {
                        string actualdir = dir;


                        ZipEntry entry = null;


                        // Each subfolder, including an empty one, gets its own folder entry ending
                        // in "/"; the root gets no entry of its own.
                        if (!dir.Equals(sourceFolder))
                        {
                            string zippedDirName = GetZipDirName(dir, sourceFolder);
                            entry = new ZipEntry(zippedDirName + "/");
                            s.PutNextEntry(entry);
                        }


                        // A folder with no files directly inside skips pattern matching; its
                        // subfolders are visited as their own items in alldirs.
                        if (Directory.GetFiles(actualdir).Length != 0)
                        {
                            System.Collections.Generic.List<string> allfiles = new System.Collections.Generic.List<string>();

                            // Patterns are separated by ';', for example "*.xml;*.txt". Each one
                            // is searched separately and the results are joined, so a file matched
                            // by two patterns is listed and written twice.
                            string[] all_patterns = searchPattern.Split(';');
                            foreach (string pattern in all_patterns)
                            {
                                List<string> tmpAllfiles = new List<string>(Directory.GetFiles(actualdir, pattern));
                                foreach (string filez in tmpAllfiles)
                                {
                                    // Leaves out the archive being written when it lies inside the
                                    // source folder; this works only when zipFileFullPath is
                                    // spelled exactly as GetFiles returns it.
                                    if (!filez.Equals(zipFileFullPath))
                                    {
                                        allfiles.Add(filez);
                                    }
                                }
                            }


                            foreach (string file in allfiles)
                            {

                                using (FileStream fs = File.OpenRead(file))
                                {
                                    byte[] buffer = new byte[fs.Length];
                                    fs.Read(buffer, 0, buffer.Length);

                                    // I do this if in order to:
                                    // if the actual directory is 
                                    // the source folder, then
                                    // write in the root folder
                                    // of the zip the file
                                    if (!Path.GetDirectoryName(file).Equals(sourceFolder))
                                    {
                                        // Files in a subfolder go under its archive folder name;
                                        // for example C:\src\a\x.txt with sourceFolder C:\src
                                        // gives "a/x.txt".
                                        string zippedDirName = GetZipDirName(dir, sourceFolder);
                                        entry = new ZipEntry(zippedDirName + "/" + Path.GetFileName(file));
                                    }
                                    else
                                    {
                                        entry = new ZipEntry(Path.GetFileName(file));
                                    }

                                    s.PutNextEntry(entry);
                                    s.Write(buffer, 0, buffer.Length);
                                    s.Flush();
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception)
            {
                // Every failure, including a missing sourceFolder, becomes unableToZipFile with an
                // empty message.
                throw new Exceptions.BTException((int)ErrorCodes.unableToZipFile, string.Empty);
            }
        }

        #region Unzip

        /// <summary>
        /// Unzip the specified fileName from the archive to destinationFolder.
        /// If destinationsFilename == string.Empty, all files from the Zip will be expanded
        /// </summary>
        /// <param name="zipFileFullPath"></param>
        /// <param name="zipPassword"></param>
        /// <param name="destinationFolder"></param>
        /// <param name="destinationFilename"></param>
        public static void UnzipSingleFile(string zipFileFullPath, string zipPassword, string destinationFolder, string destinationFilename, bool useFolderName, bool removeIfExist)
        {
            // Passes all options straight to the worker Unzip.
            Unzip(zipFileFullPath,  zipPassword,  destinationFolder, destinationFilename, useFolderName, removeIfExist);
        }
        /// <summary>
        /// Keeps the folder layout of the archive and passes removeIfExist through.
        /// </summary>
        public static void UnzipSingleFile(string zipFileFullPath, string zipPassword, string destinationFolder, string destinationFilename, bool removeIfExist)
        {
            Unzip(zipFileFullPath, zipPassword, destinationFolder, destinationFilename, true, removeIfExist);
        }
        /// <summary>
        /// Keeps the folder layout and does not pre-delete existing files.
        /// </summary>
        public static void UnzipSingleFile(string zipFileFullPath, string zipPassword, string destinationFolder, string destinationFilename)
        {
            Unzip(zipFileFullPath, zipPassword, destinationFolder, destinationFilename, true, false);
        }
        /// <summary>
        /// An empty file name makes the worker extract every entry, keeping the folder layout.
        /// </summary>
        public static void UnzipAll(string zipFileFullPath, string zipPassword, string destinationFolder)
        {
            Unzip(zipFileFullPath, zipPassword, destinationFolder, string.Empty, true, false);
        }
        /// <summary>
        /// Extracts every entry; useFolderName=false puts all files flat in destinationFolder.
        /// </summary>
        public static void UnzipAll(string zipFileFullPath, string zipPassword, string destinationFolder, bool useFolderName)
        {
            Unzip(zipFileFullPath, zipPassword, destinationFolder, string.Empty, useFolderName, false);
        }
        
        /// <summary>
        /// Extracts every entry with both the layout and the pre-delete options given by the
        /// caller.
        /// </summary>
        public static void UnzipAll(string zipFileFullPath, string zipPassword, string destinationFolder, bool useFolderName, bool removeIfExist)
        {
            Unzip(zipFileFullPath, zipPassword, destinationFolder, string.Empty, useFolderName, removeIfExist);
        }
        /// <summary>
        /// A null file name is turned into an empty one, which means extract everything, before
        /// calling the worker without pre-deleting.
        /// </summary>
        public static void Unzip(string zipFileFullPath, string zipPassword, string destinationFolder, string destinationFilename, bool useFolderName)
        {
            Unzip(zipFileFullPath, zipPassword, destinationFolder, destinationFilename ?? string.Empty, useFolderName, false);
        }

        /// <summary>
        /// Unzip the specified file from the specified archive file to the specified folder
        /// </summary>
        /// <param name="zipFileFullPath"></param>
        /// <param name="zipPassword"></param>
        /// <param name="destinationFolder"></param>
        /// <param name="destinationFilename">If empty, it unzips all files</param>
        public static void  Unzip(string zipFileFullPath, string zipPassword, string destinationFolder, string destinationFilename, bool useFolderName, bool removeIfExist)
        {

            try
            {

                // The BTException raised here for a missing archive passes through the outer catch
                // unchanged, since that catch rethrows BTException as it is.
                if (!File.Exists(zipFileFullPath))
                {
                    throw new Exceptions.BTException((int)ErrorCodes.fileNotFound, string.Empty);
                }
                using (ZipInputStream s = new ZipInputStream(File.OpenRead(zipFileFullPath)))
                {
                    // The password is set on the input stream before the first entry is read, so
                    // it is used to decrypt every entry.
                    s.Password = zipPassword;

                    string filename = string.Empty;

                    while (true)
                    {
                        ZipEntry theEntry = null;
                        try
                        {
                            theEntry = s.GetNextEntry();
                        }
                        catch (ZipException zex)
                        {
                            // A ZipException whose message contains this text is skipped by
                            // calling GetNextEntry again; any other ZipException is rethrown and
                            // later becomes unableToExtractFile.
                            if (zex.Message.Contains("Wrong Local header signature"))
                            {
                                continue;
                            }
                            throw;

                        }

                        // GetNextEntry returns null after the last entry, which ends the loop.
                        if (theEntry == null)
                        {
                            break;
                        }

                        // theEntry could contain \ or /
                        string normalizedEntryName = theEntry.Name.Replace('/', Path.DirectorySeparatorChar);
                        // A leading separator is removed because Path.Combine returns a rooted
                        // second argument unchanged; for example "/a/b.txt" becomes "a\b.txt" on
                        // Windows and is then placed under destinationFolder.
                        if (normalizedEntryName.StartsWith(Path.DirectorySeparatorChar.ToString()))
                        {
                            normalizedEntryName = normalizedEntryName.Substring(1, normalizedEntryName.Length - 1);
                        }



                        // Folder entries are created only when the layout is kept; in flat mode
                        // they are ignored because all files land directly in destinationFolder.
                        if (theEntry.IsDirectory)
                        {
                            if (useFolderName)
                            {
                                string dirname = Path.Combine(destinationFolder, normalizedEntryName);
                                // A name that resolves outside destinationFolder, such as "..\x",
                                // stops the whole extraction with unableToExtractFile before
                                // anything is created.
                                if (!IsPathInsideFolder(dirname, destinationFolder))
                                {
                                    throw new calravia.common.Exceptions.BTException((int)ErrorCodes.unableToExtractFile, string.Empty);
                                }
                                Directory.CreateDirectory(dirname);
                            }
                            continue; // jump to the next one : it's a Directory
                        }
                        else
                        {
                            string dir = "";
                            string filez = normalizedEntryName;
                            
                            // The full target path is worked out first so that the folder to
                            // create and the bare file name for the filter both come from the same
                            // combined path.
                            string outputfileName = Path.Combine(destinationFolder, normalizedEntryName);
                            dir = Path.GetDirectoryName(outputfileName);
                            filez = Path.GetFileName(outputfileName);

                            // The containment check runs only in layout mode; the flat path built
                            // below uses only the bare file name.
                            if (useFolderName && !IsPathInsideFolder(outputfileName, destinationFolder))
                            {
                                throw new calravia.common.Exceptions.BTException((int)ErrorCodes.unableToExtractFile, string.Empty);
                            }

                            if (useFolderName)
                            {
                                // Folders for a file are created before the file-name filter
                                // below, so when extracting a single file the folders of skipped
                                // entries are still created.
                                if (dir != string.Empty)
                                {
                                    if (!Directory.Exists(dir))
                                    {
                                        Directory.CreateDirectory(dir);
                                        Console.WriteLine("[BTUtil][Unzip] create dir = {0}", dir);
                                    }
                                }
                            }
                            // The filter compares the bare file name only and is case-sensitive,
                            // so entries with the same name in different archive folders all
                            // match.
                            if (destinationFilename != string.Empty)
                            {
                                if (filez != destinationFilename) // if it's not what we want continue to next
                                {
                                    continue;
                                }
                            }
                            string fileToCreateFullPath = string.Empty;
                            if (useFolderName)
                            {
                                fileToCreateFullPath = outputfileName;
                            }
                            else
                            {
                                // Flat mode keeps only the file name; for example "a/b/c.txt"
                                // becomes destinationFolder\c.txt, and a later entry with the same
                                // name overwrites an earlier one.
                                fileToCreateFullPath = Path.Combine(destinationFolder, filez);
                            }

                            Console.WriteLine("[BTUtil][Unzip] file to create = {0}", fileToCreateFullPath);
                            FileStream streamWriter = null;
                            try
                            {
                                // File.Create would truncate an existing file anyway; pre-deleting
                                // through SafeDeleteFile also clears attributes on access errors,
                                // which lets a read-only file be replaced.
                                if (removeIfExist && File.Exists(fileToCreateFullPath))
                                {
                                    SafeDeleteFile(fileToCreateFullPath);
                                }
                                // Any failure to delete or create the target file becomes
                                // BTException unableToCreateFile.
                                streamWriter = File.Create(fileToCreateFullPath);
                            }
                            catch (Exception)
                            {
                                throw new calravia.common.Exceptions.BTException((int)ErrorCodes.unableToCreateFile, string.Empty);
                            }

                            using (streamWriter)
                            {
                                // Reading from the ZipInputStream returns the current entry's data
                                // in chunks of up to 2048 bytes and returns 0 at the end of that
                                // entry, not at the end of the archive.
                                int size = 2048;
                                byte[] lData = new byte[size];

                                while (true)
                                {
                                    size = s.Read(lData, 0, lData.Length);
                                    if (size > 0)
                                    {
                                        try
                                        {
                                            streamWriter.Write(lData, 0, size);
                                            streamWriter.Flush();
                                        }
                                        catch (Exception)
                                        {
                                            throw new calravia.common.Exceptions.BTException((int)ErrorCodes.unableToWriteToStream, string.Empty);
                                        }
                                    }
                                    else
                                    {
                                        break;
                                    }
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // BTExceptions raised inside are passed on unchanged; every other exception,
                // including wrong-password and corrupt-data errors, becomes unableToExtractFile.
                if (ex is Exceptions.BTException)
                {
                    throw;
                }
                else
                    throw new calravia.common.Exceptions.BTException((int)ErrorCodes.unableToExtractFile, string.Empty);

            }
        }

        /// <summary>
        /// Both paths are made absolute and the base gets exactly one trailing separator. With
        /// folder "C:\out", "C:\out\a.txt" passes, "C:\outside\x" fails because of the added
        /// separator, and "C:\out" itself passes through the second test. Case is ignored, and an
        /// empty folder means the current directory.
        /// </summary>
        private static bool IsPathInsideFolder(string path, string folder)
        {
            string baseFull = Path.GetFullPath(string.IsNullOrEmpty(folder) ? Environment.CurrentDirectory : folder)
                .TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar;
            string full = Path.GetFullPath(path);
            return full.StartsWith(baseFull, StringComparison.OrdinalIgnoreCase)
                || (full.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar).Equals(baseFull, StringComparison.OrdinalIgnoreCase);
        }

        #endregion
        #endregion

        public static void RemoveReadOnlyAttribute(string filename)
        {
            // Replaces all attributes with Normal, so hidden, system and archive flags are cleared
            // as well as read-only.
            File.SetAttributes(filename, FileAttributes.Normal);
        }

        /// <summary>
        /// A missing file does nothing. An access error clears the attributes and tries once more,
        /// letting a second failure propagate. An IO error, such as a file in use, waits 100 ms and
        /// tries once more, and a second failure there is swallowed, so the file may still exist
        /// when this returns.
        /// </summary>
        public static void SafeDeleteFile(string filename)
        {
            if ( File.Exists(filename))
            {
                try
                {
                    File.Delete(filename);
                }
                catch (UnauthorizedAccessException)
                {
                    File.SetAttributes(filename, FileAttributes.Normal);
                    File.Delete(filename);
                }
                catch (IOException)
                {

                    System.Threading.Thread.Sleep(100);
                    try
                    {
                        File.Delete(filename);
                    }
                    catch { }
                }
            }

        }

        /// <summary>
        /// Null or empty input throws. The comparison against the fixed roots is case-insensitive
        /// on the whole string, so "c:\windows" is rejected. A missing folder returns silently.
        /// </summary>
        public static void SafeDeleteDirectory(string directory)
        {

            if (string.IsNullOrEmpty(directory))
            {
                throw new ArgumentNullException("directory", "Please specify a valid directory!");
            }

            if (string.Compare(directory, @"C:\", true) == 0
            || string.Compare(directory, @"C:\Programme", true) == 0
            || string.Compare(directory, @"C:\Program files", true) == 0
            || string.Compare(directory, @"C:\Windows", true) == 0)
            {
                throw new ArgumentException("directory=" + directory, "You are not allowed to kill any system directory.");
            }


            if (!Directory.Exists(directory))
            {
                // all right! no directory to kill
                return;
            }
            try
            {
                // Recursive delete; on an access error the attributes of the whole tree are
                // cleared and the delete is tried once more, letting a second failure propagate.
                Directory.Delete(directory, true);
            }
            catch (UnauthorizedAccessException)
            {
                RemoveAllAttributes(directory);
                Directory.Delete(directory, true);
            }
        }

        /// <summary>
        /// Depth-first: sets every file to Normal, recurses into subfolders, then leaves the folder
        /// with only the Directory attribute, which removes read-only and hidden flags before the
        /// retry in SafeDeleteDirectory.
        /// </summary>
        private static void RemoveAllAttributes(string directory)
        {
            string[] allFiles = Directory.GetFiles(directory);
            string[] allDirs = Directory.GetDirectories(directory);
            foreach (string f in allFiles)
            {
                File.SetAttributes(f, FileAttributes.Normal);
            }
            foreach (string d in allDirs)
            {
                RemoveAllAttributes(d);
            }
            File.SetAttributes(directory, FileAttributes.Directory);
        }


        /// <summary>
        /// Each filter is trimmed, and files and folders matching it at this level are deleted
        /// before the remaining subfolders are listed, so recursion never enters a folder already
        /// removed. For example, filters {" *.tmp", "bin"} remove every .tmp file and every folder
        /// named bin anywhere below directory.
        /// </summary>
        private void RemoveFiles(string directory, string[] filters)
        {
            foreach (string curfilter in filters)
            {
                string[] currentDirs = Directory.GetFiles(directory, curfilter.Trim());
                string[] dirs = Directory.GetDirectories(directory, curfilter.Trim());
                foreach (string f in currentDirs)
                {
                    SafeDeleteFile(f);
                }
                foreach (string d in dirs)
                {
                    SafeDeleteDirectory(d);
                }
            }
            string[] subDirs = Directory.GetDirectories(directory);
            foreach (string d in subDirs)
            {
                RemoveFiles(d, filters);
            }
        }


        #region Image helpers
        /// <summary>
        /// Cache of loaded images keyed by path, shared by every caller; an image stays here and in
        /// memory until SafeDisposeImage is called for the same path.
        /// </summary>
        internal static Hashtable guiResources = new Hashtable();
        /// <summary>
        /// The first call for a path loads and caches the image, and later calls return the same
        /// instance, so callers must release it through SafeDisposeImage rather than Dispose. If
        /// loading throws, nothing is cached.
        /// </summary>
        public static Image SafeLoadImage(string path)
        {
            Image res = null;

            if (!guiResources.ContainsKey(path))
            {
                res = LoadImage(path);
                guiResources.Add(path, res);
            }
            else
            {
                res = guiResources[path] as Image;
            }
            return res;
        }
        /// <summary>
        /// Disposes and removes the cached image for the path, then forces a garbage collection on
        /// every call, even when the path was not cached.
        /// </summary>
        public static void SafeDisposeImage(string path)
        {
            if (guiResources.ContainsKey(path))
            {
                Image img = (guiResources[path] as Image);
                img.Dispose();
                guiResources.Remove(path);
            }
            GC.Collect();
        }
        public static Image LoadImage(string path)
        {
            // A Bitmap built from a file path keeps that file locked by GDI+ for as long as the
            // bitmap is alive.
            Image res = new Bitmap(path);

            Console.WriteLine("[GaldeTix][LoadImage] {0}", path);


            return res;
        }
        #endregion
        #region File system helpers

        /// <summary>
        /// It moves all files into new folder
        /// </summary>
        /// <param name="sourcePath"></param>
        /// <param name="destPath"></param>
        /// <param name="filter"></param>
        public static void MoveFiles(string sourcePath, string destPath, string filter)
        {
            // Only files directly in sourcePath that match filter are moved; destPath must already
            // exist, and File.Move throws when a file of the same name is already there.
            DirectoryInfo di = new DirectoryInfo(sourcePath);
            FileInfo[] filesInfo = di.GetFiles(filter);
            foreach (FileInfo info in filesInfo)
            {
                File.Move(Path.Combine(sourcePath, info.Name), Path.Combine(destPath, info.Name));
            }
        }
        #endregion
        #region Image transformers

        public static System.Drawing.Image ImgFromFile(string fileName)
        {
            if (!File.Exists(fileName))
            {
                return null;
            }
            // The file-backed image is disposed once the PNG copy exists, which releases the lock
            // on the file while the returned image lives on.
            using (Image img = Image.FromFile(fileName))
            {
                // The image is re-encoded as PNG whatever the source format was. A missing
                // file returns null instead of throwing. The stream stays open for the
                // lifetime of the returned image.
                Stream stream = new MemoryStream();
                img.Save(stream, ImageFormat.Png);
                stream.Position = 0;
                Image i = Image.FromStream(stream);
                return i;
            }
        }

        /// <summary>
        /// Returns the bytes of the image encoded in the given format, the same as a file saved in
        /// that format; the bare catch-and-throw passes errors on unchanged.
        /// </summary>
        public static byte[] ImageToByteArray(Image imageToConvert, ImageFormat formatOfImage)
        {
            byte[] Ret;
            try
            {
                using (MemoryStream ms = new MemoryStream())
                {
                    imageToConvert.Save(ms, formatOfImage);
                    Ret = ms.ToArray();
                }
            }
            catch (Exception)
            {
                throw;
            }
            return Ret;
        }

        public static System.Drawing.Image ByteArrayToImg(byte[] myByteArray)
        {
            System.Drawing.Image returnImage = null;
            // The stream wraps the caller's array, and writing the same bytes back over it leaves
            // the content unchanged before the position is rewound. The stream is not disposed
            // because an image from Image.FromStream needs its stream for its lifetime. A null
            // array throws NullReferenceException.
            MemoryStream ms = new MemoryStream(myByteArray, 0, myByteArray.Length);
            ms.Write(myByteArray, 0, myByteArray.Length);
            ms.Position = 0;
            returnImage = Image.FromStream(ms, true);

            return returnImage;
        }

        #endregion

        #region Xml Methods

        public static void WriteXMLToFile(Xml.XmlDocument doc, string outputPath)
        {
             // Without an explicit encoding the file is written as UTF-8.
             WriteXMLToFile(doc, outputPath, Encoding.UTF8);
        }

        public enum XMLSupportedEncoding
        {
            ISO_8859_1_Latin1Encoding,
            UTF8
        }

        public static void WriteXMLToFile(Xml.XmlDocument doc, string outputPath, XMLSupportedEncoding enc)
        {
            // Encoding.Default stays in place for any enum value not listed below, such as an
            // integer cast to the enum.
            Encoding encoding = Encoding.Default;
            switch (enc)            
            {
                case XMLSupportedEncoding.ISO_8859_1_Latin1Encoding:
                    // Code page 28591 is used for the Latin-1 option.
                    encoding = Encoding.GetEncoding(28591);
                    break;
                case XMLSupportedEncoding.UTF8:
                    encoding = Encoding.UTF8;
                    break;
                default:
                    break;
            }
            WriteXMLToFile(doc, outputPath, encoding);
        }
        /// <summary>
        /// A null document returns without touching the file. An existing file is deleted first,
        /// and the output is indented and starts with an XML declaration in the chosen encoding.
        /// </summary>
        private static void WriteXMLToFile(Xml.XmlDocument doc, string outputPath, Encoding encoding)
        {
            if (doc == null)
                return;

            if (File.Exists(outputPath))
                File.Delete(outputPath);
            
            XmlWriterSettings _xmlsettings = new XmlWriterSettings();
            _xmlsettings.Indent = true;
            _xmlsettings.Encoding = encoding;
            _xmlsettings.OmitXmlDeclaration = false;

            using (XmlWriter writer = XmlWriter.Create(outputPath, _xmlsettings))
            {
                doc.Save(writer);
            }
        }

        #endregion
        /// <summary>
        /// Extracts the whole archive into a folder named by a random integer under the current
        /// directory and reports false on any exception, including a missing archive; the folder is
        /// deleted in finally, so the cost is a full extraction each call.
        /// </summary>
        public static bool IsZipPwdCorrect(string receivedFilename, string pwd)
        {
            string tmpDir = new Random().Next().ToString();
            string tmpDirPath = Path.Combine(Environment.CurrentDirectory, tmpDir);
            try
            {
                UnzipAll(receivedFilename, pwd, tmpDirPath);
            }
            catch
            {
                return false;
            }
            finally
            {
                SafeDeleteDirectory(tmpDirPath);
            }
            return true;
        }

        /// <summary>
        /// Turn language orther code 2 IETF with region ie pt to pt-PT
        /// </summary>
        /// <param name="shortCode"></param>
        /// <returns></returns>
        public static string ShortToFullLangCode(string shortCode)
        {
            // Matching is exact and case-sensitive, so "IT", an unknown code or null all fall to
            // the default "en-EN".
            string def = "en-EN";
            switch (shortCode)
            {
                case "it":
                    return "it-IT";
                case "en":
                    return "en-EN";
                case "fr":
                    return "fr-FR";
                case "de":
                    return "de-DE";
                case "es":
                    return "es-ES";
                case "pt":
                    return "pt-PT";
                case "nl":
                    return "nl-NL";
                default:
                    return def;

            }
        }

        /// <summary>
        /// Returns the owner informations about the process identified by its PID
        /// 
        /// </summary>
        /// <param name="PID"></param>
        /// <param name="User"></param>
        /// <param name="Domain"></param>
        /// <returns></returns>
        public static string GetProcessInfoByPID(int PID, out string User, out string Domain)
        {
            // The out values start empty so that they are defined on every return path, including
            // the early and error returns.
            User = string.Empty;
            Domain = string.Empty;
            string sid = string.Empty;

            string Name = string.Empty;
            try
            {

                // Queries Win32_Process for the given process id; the id is built into the WQL
                // text.
                ObjectQuery oq = new ObjectQuery("Select * from Win32_Process Where ProcessID = '" + PID + "'");

                ManagementObjectSearcher query1 = new ManagementObjectSearcher(oq);

                // No matching process returns an empty SID with empty User and Domain; Get() runs
                // the query again for the loop below.
                if (query1.Get().Count == 0)
                {

                    return sid;
                }

                foreach (ManagementObject process in query1.Get())
                {
                    string[] s = new string[2];

                    // WMI writes GetOwner's out parameters back into the array: index 0 receives
                    // the user and index 1 the domain, and either may be null.
                    process.InvokeMethod("GetOwner", (object[])s);
                    Name = (string)process["Name"];

                    User = s[0];
                    if (User == null)
                    {
                        User = string.Empty;
                    }
                    Domain = s[1];
                    if (Domain == null)
                    {
                        Domain = string.Empty;
                    }
                    string[] ss = new string[1];
                    // GetOwnerSid writes the owner SID string into index 0; the method returns
                    // after the first matching process.
                    process.InvokeMethod("GetOwnerSid", (object[])ss);
                    sid = ss[0];

                    return sid;
                }
            }
            catch { return sid; }


            return sid;
        }

        /// <summary>
        /// Compares the version of the device with a specified identifier
        /// Format has to be v.vr.vrb
        /// 1.01.15 > 1.01.04 (eq Full)
        /// 1.15 > 1.04 (eq full)
        /// 1.* > 1.02 (eq Van)
        /// 2.* > 1.02 (eq Van)
        /// 1.2 < 1.04 (eq Van)
        /// 1.2.3 = 1.2.*
        /// 0 -> v1 gt v2
        /// 1 -> v1 lt v2
        /// -1 -> undef
        /// </summary>
        /// <param name="op1"></param>
        /// <param name="op2"></param>
        /// <returns></returns>
        public static CheckResult CompareVersions(string op1, string op2, PrecisionRequired precision)
        {

            // Both versions are split on dots and padded to three parts with "0"; for example "2"
            // becomes ["2","0","0"] and "1.2" becomes ["1","2","0"].
            string[] deviceVer = op1.Split('.');
            string[] theVer = op2.Split('.');

            // ensures to have v.vr.vrb
            if (deviceVer.Length < 3)
            {
                // do a copy array with this function from utils
                deviceVer = (string[])(ReDimPreserve(deviceVer, 3));
                // The original part count is taken from op1 again because deviceVer has already
                // been resized, so only the added slots are set to "0".
                for (int i = op1.Split('.').Length; i < 3; i++)
                {
                    deviceVer[i] = "0";
                }
            }
            
            if (theVer.Length < 3)
            {
                // do a copy array with this function from utils
                theVer = (string[])(ReDimPreserve(theVer, 3));
                for (int i = op2.Split('.').Length; i < 3; i++)
                {
                    theVer[i] = "0";
                }
            }

            switch (precision)
            {
                // Compares the first part numerically, for example "2.*" against "1.02" gives
                // Greater. Unlike the other branches, "*" is not skipped here, so it reaches
                // Int32.Parse, which throws FormatException.
                case BTUtil.PrecisionRequired.MajorOnly:
                    if ( Int32.Parse(deviceVer[0]) == Int32.Parse(theVer[0]))
                        return CheckResult.Equal;
                    else if ( Int32.Parse(deviceVer[0]) > Int32.Parse(theVer[0]))
                        return CheckResult.Greater;
                    else if (Int32.Parse(deviceVer[0]) < Int32.Parse(theVer[0]))
                        return CheckResult.Less;
                    // Reached only if none of the three comparisons returned, and then the method
                    // ends with undefined.
                    break;
                case BTUtil.PrecisionRequired.MajorMinor:
                    // With three parts this compares the first two; a "*" on either side skips
                    // that part. For example "1.*" against "1.02" compares 1 with 1, skips the
                    // star and returns Equal.
                    for (int i = 0; i < deviceVer.Length - 1; i++)
                    {
                        if (deviceVer[i].ToUpper() != "*" && theVer[i].ToUpper() != "*")
                        {
                            if (Int32.Parse(deviceVer[i]) > Int32.Parse(theVer[i]))
                                return CheckResult.Greater;
                            else if (Int32.Parse(deviceVer[i]) < Int32.Parse(theVer[i]))
                                return CheckResult.Less;
                        }                    
                    }
                    return CheckResult.Equal;
                // Compares every part in order and the first difference decides; for example
                // "1.01.15" against "1.01.04" reaches 15 > 4 and gives Greater, and "1.2" against
                // "1.04" gives Less at the second part because 2 < 4.
                default: // vrb
                    for (int i = 0; i < deviceVer.Length; i++)
                    {
                        if (deviceVer[i].ToUpper() != "*" && theVer[i].ToUpper() != "*")
                        {
                            if (Int32.Parse(deviceVer[i]) > Int32.Parse(theVer[i]))
                                return CheckResult.Greater;
                            else if (Int32.Parse(deviceVer[i]) < Int32.Parse(theVer[i]))
                                return CheckResult.Less;
                        }                        
                    }

                    return CheckResult.Equal;
            }
            return CheckResult.undefined;

        }

        /// <summary>
        /// Recursively copies Src into Dst, overwriting files that already exist and creating every
        /// folder, empty ones included; errors are not wrapped, and an empty Dst throws
        /// IndexOutOfRangeException on the last-character check.
        /// </summary>
        public static void copyDirectory(string Src, string Dst)
        {
            String[] Files;

            if (Dst[Dst.Length - 1] != Path.DirectorySeparatorChar)
                Dst += Path.DirectorySeparatorChar;
            if (!Directory.Exists(Dst)) Directory.CreateDirectory(Dst);
            Files = Directory.GetFileSystemEntries(Src);
            foreach (string Element in Files)
            {
                // Sub directories
                if (Directory.Exists(Element))
                    copyDirectory(Element, Dst + Path.GetFileName(Element));
                // Files in directory
                else
                    File.Copy(Element, Dst + Path.GetFileName(Element), true);
            }
        }

    }
}
