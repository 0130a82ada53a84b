/*
 * Prepares a setup package for deployment. It picks an install INI file, either from the first
 * argument or from the newest "Capture" folder beside the program. It prompts for any missing
 * service passwords and writes their encoded form back into that INI. It then rewrites the
 * SETUPCFG resource of setup.exe: each package file (the INI, the files named in the embedded
 * list, and the files of matching "Lang" folders) gets its record refreshed with its current size
 * and either a fresh SHA-1 hash or its existing public key. Finally it drops every package whose
 * folder is missing.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Security.Cryptography;
using System.Text;
using System.Text.RegularExpressions;
using Galtarix.ACConfiguration;

namespace KCWebDeploy
{
    internal class Program
    {
        /// <summary>
        /// Exceptions from the resource steps are not caught here, so a missing or malformed record
        /// ends the run with that exception and no success message.
        /// </summary>
        private static void Main(string[] args)
        {
            /* Displays version info */
            FileVersionInfo vi = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location);
            string strVersion = "{0} - {1} {2}.{3}.{4}";
            Console.WriteLine(strVersion, vi.InternalName, vi.ProductName, vi.FileMajorPart, vi.FileMinorPart, vi.FileBuildPart);
            Console.WriteLine(vi.Comments);
            Console.WriteLine(vi.LegalCopyright);
            Console.WriteLine();

            // Becomes true only when an install file is known, from the arguments or from the
            // folder search; it decides between doing the work and printing usage.
            bool command = false;
            string strFile = string.Empty;
            // Null means there is no setup.exe to update; with a single argument only the
            // passwords in the INI are handled.
            string strSetupExe = null;
            /* Get current location */
            FileInfo fi = new FileInfo(Assembly.GetExecutingAssembly().Location);
            // The Capture and Lang folders and the default setup.exe are all looked for in the
            // running executable's folder.
            string strTheCurrentPrep = fi.DirectoryName;
            /* By default use acinsin.ini file */
            string installFile = "acinsin.ini";
            /* Gets the current version */
            string defaultCapture = string.Format("Capture {0}.{1}", vi.FileMajorPart, vi.FileMinorPart);

            // With arguments the INI path is used as given, without checking that it exists, and
            // its folder becomes defaultCapture, so the package files are looked for beside it.
            if (args.Length > 0)
            {
                /* if there is a path to an install file, use that */
                strFile = args[0];
                command = true;
                /* the package files lie beside the install file */
                defaultCapture = Path.GetDirectoryName(Path.GetFullPath(strFile));
                installFile = Path.GetFileName(strFile);

                /* if a setup.exe was provided, use that */
                if (args.Length > 1)
                {
                    strSetupExe = args[1];
                }
            }
            else    // no parameters given
            {
                /* Gets the latest Capture folder that has the install file */
                string[] arrDir = Directory.GetDirectories(strTheCurrentPrep, "Capture *", SearchOption.TopDirectoryOnly);
                // Folders are sorted by their version numbers, so "Capture 10.0" follows
                // "Capture 9.0" and the newest folder is the last one.
                if (arrDir.Length > 0)
                {
                    Array.Sort(arrDir, CompareCaptureFolders);
                    // Walks from newest to oldest and stops at the first folder holding the
                    // install file; if none holds it, command stays false and the usage text is
                    // printed.
                    for (int i = arrDir.Length - 1; i >= 0; i--)
                    {
                        defaultCapture = arrDir[i];
                        // GetDirectories returns full paths, so the inner Path.Combine yields the
                        // folder path itself and only the INI name is appended.
                        strFile = Path.Combine(Path.Combine(strTheCurrentPrep, defaultCapture), installFile);
                        if (File.Exists(strFile))
                        {
                            command = true;
                            break;
                        }
                    }
                }

                // Without arguments setup.exe is expected beside the program; if it is absent,
                // only the passwords are handled.
                strSetupExe = Path.Combine(strTheCurrentPrep, "setup.exe");
            }

            // Arguments or a successful no-argument search set command; otherwise the usage text
            // is shown.
            if (command == true)
            {
                /* get the passwords
                 * 
                 * Ask the user for the passwords of each of the provided usernames.
                 * Proceed to use that password to encrypt.
                 */
                GetPasswords(strFile);

                /* update setup.exe */
                if ((strSetupExe != null) && (File.Exists(strSetupExe)))
                {
                    // The INI comes first, and GetPasswords has already rewritten it, so its
                    // recorded hash and size match the stored passwords.
                    List<string> arrFile = new List<string>();

                    /* Make ini file part of setup.exe */
                    arrFile.Add(Path.Combine(defaultCapture, installFile));

                    /* Get file names of what files get dragged into
                     * setup.exe.
                     * 
                     * Know as "PackageNames".
                     * 
                     * These lines come from a txt file (in this VS project)
                     * that is marked as embedded resource.
                     * 
                     * Each file is combined with the 'defaultCapture' folder.
                     */
                    Assembly assembly = Assembly.GetExecutingAssembly();
                    const string resourceFile = @"KCWebDeploy.PackageNames.txt";
                    // If the embedded list is missing, the stream is null and the package files
                    // come only from the INI and the Lang folders.
                    using (Stream stream = assembly.GetManifestResourceStream(resourceFile))
                    {
                        if (stream != null)
                        {
                            using (StreamReader oSR = new StreamReader(stream))
                            {
                                string nextLine = "";
                                // ReadLine returns null at the end and the loop tests only
                                // afterwards, so that null line reaches the IsNullOrEmpty check
                                // and is skipped; listed files absent from the folder are skipped
                                // silently.
                                do
                                {
                                    nextLine = oSR.ReadLine();
                                    if (!string.IsNullOrEmpty(nextLine) && !nextLine.StartsWith(@"#"))  // comment out file
                                    {
                                        string fileName = Path.Combine(defaultCapture, nextLine);
                                        if (File.Exists(fileName))
                                        {
                                            arrFile.Add(fileName);
                                        }
                                    }
                                }
                                while (nextLine != null);
                            }
                        }
                    }

                    // Lang folders are matched by the Capture folder's own name in the program's
                    // folder; for example "Capture 11.0" matches folders named "Capture 11.0
                    // Lang...".
                    string strDir = new DirectoryInfo(defaultCapture).Name;
                    string strHotFix = strDir + " Lang*";
                    string[] hfDirs = Directory.GetDirectories(strTheCurrentPrep, strHotFix, SearchOption.TopDirectoryOnly);
                    if (hfDirs.Length > 0)
                    {
                        foreach (string hfDir in hfDirs)
                        {
                            /* if Hotfix folder exists */
                            if (Directory.Exists(hfDir))
                            {
                                // Only the top level of each Lang folder is added; files in its
                                // subfolders are not.
                                string[] hfFiles = Directory.GetFiles(hfDir, "*.*", SearchOption.TopDirectoryOnly);
                                foreach (string hfFile in hfFiles)
                                {
                                    if (File.Exists(hfFile))
                                    {
                                        arrFile.Add(hfFile);
                                    }
                                }
                            }
                        }
                    }


                    /* Generates a SHA-1 hash of each file and places in setup.exe */
                    UpdateHash(arrFile, strSetupExe);

                    /* Remove each package whose folder does not exist */
                    UpdateDirectories(strSetupExe);

                    /* Success */
                    Console.WriteLine(string.Format("'{0}' was updated successfully.", strSetupExe));
                }
            }
            else    // assume "help" needed.  No valid parameters
            {
                // Printed when no argument was given and no Capture folder holds the install file.
                Console.WriteLine("Usage:");
                Console.WriteLine("KCWebDeploy <INI file> <setup.exe>");
            }
        }

        /// <summary>
        /// Local function
        /// </summary>
        /// <param name="strIniFile">File path to the INI file</param>
        private static void GetPasswords(string strIniFile)
        {
            IniFile oIniFile = new IniFile(strIniFile);
            // Caches the encoded password by user name, so a user shared by several services is
            // prompted once and every such service stores the same value.
            Dictionary<string, string> oDictionary = new Dictionary<string, string>();

            // Service keys are numbered from 1 in the Services section, and the scan stops at the
            // first index without a Name, so Service1, Service2, Service4 never reaches Service4.
            int i = 1;
            string strName;
            do
            {
                string strInstallName = "Service" + i;
                strName = oIniFile.GetSettingString("Services", strInstallName + "Name", "");
                if (!string.IsNullOrEmpty(strName))
                {
                    string strUsername = oIniFile.GetSettingString("Services", strInstallName + "User", "");
                    string strPassword = oIniFile.GetSettingString("Services", strInstallName + "Password", "");
                    // Only services with a user and an empty password are changed; a password
                    // already in the INI is kept as is and not encoded again.
                    if (string.IsNullOrEmpty(strPassword) && !string.IsNullOrEmpty(strUsername))    // there is a username
                    {
                        if (oDictionary.ContainsKey(strUsername))
                        {
                            strPassword = oDictionary[strUsername];
                        }
                        else
                        {
                            Console.WriteLine(string.Format("Enter the password for {0} ({1}): ", strUsername, strName));
                            strPassword = "";
                            // Keys are read without echo: Enter ends the entry, Backspace drops
                            // the last character if there is one, and any other key appends its
                            // KeyChar.
                            ConsoleKeyInfo oKey = Console.ReadKey(true);

                            while (oKey.Key != ConsoleKey.Enter)
                            {
                                // handle backspace
                                if (oKey.Key != ConsoleKey.Backspace)
                                {
                                    strPassword += oKey.KeyChar;
                                    oKey = Console.ReadKey(true);
                                }
                                else if (oKey.Key == ConsoleKey.Backspace)
                                {
                                    if (!string.IsNullOrEmpty(strPassword))
                                    {
                                        strPassword = strPassword.Substring(0, strPassword.Length - 1);
                                    }

                                    oKey = Console.ReadKey(true);
                                }
                            };

                            ACConfigUtil oUtil = new ACConfigUtil();
                            /* Encryption method
                             * Per ACConfiguration doc sEncryptType == 1.
                             */
                            strPassword = oUtil.ACUtilExtended(1, "PASSPHRASE_PLACEHOLDER", strPassword);
                            // The cached value is the encoded result, so later services with the
                            // same user reuse it without another prompt or another encoding.
                            oDictionary.Add(strUsername, strPassword);
                        }

                        // Writing back to the same INI before setup.exe is processed is what makes
                        // the INI's hash and size cover the stored passwords.
                        oIniFile.WriteSettingString("Services", strInstallName + "Password", strPassword);
                    }
                }

                // The loop condition uses the Name just read, so it ends after the first empty
                // Name.
                i++;
            } while (!string.IsNullOrEmpty(strName));
        }

        /// <summary>
        /// Remove each package whose folder does not exist
        /// </summary>
        /// <param name="strSetupExe">Setup.exe</param>
        private static void UpdateDirectories(string strSetupExe)
        {
            /* Open setup.exe, extract resource in 'SETUPCFG' */
            string value = ResourceEditor.ReadResource(strSetupExe, "SETUPCFG", 41);
            // Both a missing resource and an empty one stop the run here, before anything is
            // written.
            if (string.IsNullOrEmpty(value))
            {
                throw new ApplicationException(string.Format("Could not read resource from {0}.", strSetupExe));
            }

            // Packages are the blocks from "Begin Package" to "End Package" in the decoded
            // SETUPCFG text; both tags must end with CRLF exactly to be found.
            string strPackageTag = "Begin Package\r\n";
            int nPackageIndex = value.IndexOf(strPackageTag);
            while (nPackageIndex >= 0)
            {
                string strPackageEnd = "End Package\r\n";
                // A Begin tag without a later End tag throws as a corrupt resource rather than
                // giving -1.
                int nPackageEnd = FindResourceEndToken(strPackageEnd, value, nPackageIndex, "SETUPCFG");
                
                string strName = "Name=\"";
                int nNameIndex = value.IndexOf(strName, nPackageIndex);
                int nNameEnd = 0;
                if (nNameIndex > 0) /* should never be 0 ... there is a required attribute */
                {
                    // The name runs up to the next quote; for example, Name="Capture 11.0" yields
                    // Capture 11.0, which is then resolved as a folder.
                    nNameEnd = FindResourceEndToken("\"", value, nNameIndex + strName.Length, "SETUPCFG");
                    string strPackageName = value.Substring(nNameIndex + strName.Length, nNameEnd - nNameIndex - strName.Length);
                    // Package folders are resolved against the folder of setup.exe, whatever the
                    // current directory.
                    string strFolder = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(strSetupExe)), strPackageName);
                    if (!Directory.Exists(strFolder))
                    {
                        // Removes everything from the Begin tag through the End tag and its CRLF;
                        // setting nPackageEnd to the removal point makes the next search start at
                        // the text that now follows.
                        value = value.Remove(nPackageIndex, nPackageEnd + strPackageEnd.Length - nPackageIndex);
                        nPackageEnd = nPackageIndex;
                    }
                }

                // For a kept package, the search resumes at its End tag, so the next Begin found
                // belongs to a later package.
                nPackageIndex = value.IndexOf(strPackageTag, nPackageEnd);
            }

            /* This saves the resource back to setup.exe */
            ResourceEditor.UpdateResource(strSetupExe, "SETUPCFG", 41, value);
        }

        /// <summary>
        /// Returns the index of the token at or after startIndex; instead of returning -1 it throws
        /// with the resource name, so callers can pass the result straight to Substring and Remove.
        /// </summary>
        private static int FindResourceEndToken(string token, string strToSearch, int startIndex, string resourceName)
        {
            int retValue = -1;

            retValue = strToSearch.IndexOf(token, startIndex);

            if (retValue == -1)
            {
                throw new ApplicationException(string.Format("Resource corrupt: {0}.", resourceName));
            }

            return retValue;
        }

        /// <summary>
        /// Generates a SHA-1 hash of each file to update
        /// </summary>
        /// <param name="strFilesToUpdate"></param>
        /// <param name="strSetupExe"></param>
        private static void UpdateHash(List<string> strFilesToUpdate, string strSetupExe)
        {
            // Each file reads and rewrites setup.exe on its own, so an exception on one file
            // leaves the earlier files' records written and skips the rest.
            foreach (string strFile in strFilesToUpdate)
            {
                UpdateSingleFileHash(strFile, strSetupExe);
            }
        }

        private static void UpdateSingleFileHash(string file, string strSetupExe)
        {
            /* Open setup.exe, extract resource in 'SETUPCFG'.
             * This is the config file that belongs in Setup.exe */
            string value = ResourceEditor.ReadResource(strSetupExe, "SETUPCFG", 41);
            if (string.IsNullOrEmpty(value))
            {
                throw new ApplicationException(string.Format("Could not read resource from {0}.", strSetupExe));
            }
            if (!File.Exists(file))
            {
                throw new ApplicationException(string.Format("Could not find file \"{0}\".", file));
            }
            // Assumes the file lies under the folder of setup.exe; e.g. "C:\Prep" and
            // "C:\Prep\Capture 11.0\acinsin.ini" give "Capture 11.0\acinsin.ini".
            string shortFile = file.Substring(Path.GetDirectoryName(Path.GetFullPath(strSetupExe)).Length + 1);
            // The record is found by its Name attribute, ignoring case; an index of 0 is treated
            // as not found as well.
            int start_of_file = value.IndexOf("Name=\"" + shortFile, StringComparison.OrdinalIgnoreCase);
            if (start_of_file <= 0)
            {
                throw new ApplicationException(string.Format("Could not find '{0}' in resource '{1}'", file, "SETUPCFG"));
            }
            // The record text runs from its Name attribute up to the next "End PackageFile", which
            // stays in place while everything before it is replaced.
            int end_of_file = value.IndexOf("End PackageFile", start_of_file);
            if (end_of_file <= start_of_file)
            {
                throw new ApplicationException(string.Format("Could not find end of '{0}' section in resource '{1}'", file, "SETUPCFG"));
            }
            string fileHead = string.Empty;

            long size = new FileInfo(file).Length;

            string portionOfFileToUse = value.Substring(start_of_file, end_of_file - start_of_file);
            // A record with a Hash attribute gets a recomputed hash; otherwise it must have a
            // PublicKey, which is kept, and only the size is refreshed.
            bool isHash = portionOfFileToUse.IndexOf("Hash=\"", StringComparison.OrdinalIgnoreCase) != -1;
            if (!isHash)
            {
                if (portionOfFileToUse.IndexOf("PublicKey=\"", StringComparison.OrdinalIgnoreCase) == -1)
                {
                    throw new ApplicationException(string.Format("Could not find PublicKey for '{0}' in resource '{1}'", file, "SETUPCFG"));
                }

                // The rebuilt text puts Name, the key and Size on CRLF lines indented by three
                // tabs and ends with two tabs before the End tag; no other attributes of the old
                // record are carried over.
                fileHead = @"Name=""{0}""" + "\r\n" +
                    "\t\t\tPublicKey=\"{1}\"" + "\r\n" +
                    "\t\t\tSize=\"{2}\"" + "\r\n" +
                    "\t\t";

                // Without the Singleline option, the greedy pattern stops at the last quote on the
                // PublicKey line.
                string publicKey = Regex.Match(portionOfFileToUse, @"PublicKey=""(?<value>.*)""").Groups["value"].Value.Trim();
                fileHead = string.Format(fileHead, shortFile, publicKey, size);
            }
            else
            {
                fileHead = @"Name=""{0}""" + "\r\n" +
                    "\t\t\tHash=\"{1}\"" + "\r\n" +
                    "\t\t\tSize=\"{2}\"" + "\r\n" +
                    "\t\t";

                string hash = GetSha1Hash(file);
                fileHead = string.Format(fileHead, shortFile, hash, size);
            }

            // The old record text is replaced by the new one, and the text on both sides stays
            // unchanged.
            value = value.Substring(0, start_of_file) + fileHead + value.Substring(end_of_file);

            /* This saves the resource back to setup.exe */
            ResourceEditor.UpdateResource(strSetupExe, "SETUPCFG", 41, value);
        }

        /// <summary>
        /// Compares folder names by their digit runs, in order, as whole numbers: leading zeros are
        /// dropped, a longer run is larger, and runs of equal length compare digit by digit, so no
        /// run can overflow. For example, "Capture 9.0" against "Capture 10.0" compares 9 with 10;
        /// length 1 is less than 2, so 9.0 sorts first. If all shared runs tie, more runs is
        /// larger, then full paths compare ignoring case.
        /// </summary>
        private static int CompareCaptureFolders(string x, string y)
        {
            MatchCollection mx = Regex.Matches(Path.GetFileName(x), @"\d+");
            MatchCollection my = Regex.Matches(Path.GetFileName(y), @"\d+");
            for (int i = 0; i < mx.Count && i < my.Count; i++)
            {
                string a = mx[i].Value.TrimStart('0');
                string b = my[i].Value.TrimStart('0');
                int c = a.Length != b.Length ? a.Length.CompareTo(b.Length) : string.CompareOrdinal(a, b);
                if (c != 0)
                {
                    return c;
                }
            }
            if (mx.Count != my.Count)
            {
                return mx.Count.CompareTo(my.Count);
            }
            return StringComparer.OrdinalIgnoreCase.Compare(x, y);
        }

        /// <summary>
        /// Hashes the file's raw bytes through the reader's underlying stream, so no text decoding
        /// happens, and returns 40 uppercase hex characters, two for each of the 20 bytes.
        /// </summary>
        private static string GetSha1Hash(string strInput)
        {
            byte[] result;
            using (SHA1CryptoServiceProvider sha1 = new SHA1CryptoServiceProvider())
            {
                using (StreamReader sr = new StreamReader(strInput))
                {
                    result = sha1.ComputeHash(sr.BaseStream);
                }
            }

            StringBuilder sb = new StringBuilder();
            for (int i = 0; i < result.Length; i++)
            {
                sb.Append(result[i].ToString("x2"));
            }

            return sb.ToString().ToUpper();
        }
    }
}
