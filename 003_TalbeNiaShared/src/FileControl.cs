/*
 * Static checks that decide whether a recorded .ndvr file or an XML display-rule file can be
 * loaded, plus a reader for the model value in a recorded file. ValidDVRFile combines an existence
 * test, an extension test and four line-scanning checks. Each scanning check opens the file again,
 * reads lines from the start and closes the reader as soon as the first matching line is found.
 * Matching is plain substring search, and values are taken by splitting that line on '=' or '/'.
 * ValidDisplayFile instead reads the whole file at once and accepts it either as plain text or
 * after decryption with CryptoAES.
 */
using System;
using System.Text;
using System.IO;
using System.Text.RegularExpressions;


namespace TalbeNia.Shared
{
    public class FileControl
    {
        /// <summary>
        /// Check dvr file is valid
        /// </summary>
        public static bool ValidDVRFile(string fileName)
        {
            if (!(File.Exists(fileName)))
                return false;

            // Path.GetExtension keeps the leading dot and returns only the last extension, and
            // upper-casing makes the test case-insensitive: "run.ndvr" gives ".NDVR" and passes,
            // "run.txt" gives ".TXT" and fails.
            String extString = Path.GetExtension(fileName);
            extString = extString.ToUpper();

            if (!extString.Contains(".NDVR"))
                return false;

            // All four scans run before the results are combined, so a file that passes the
            // extension test is read four more times; any single false makes the file invalid.
            bool isValidVersion = ValidVersion(fileName);
            bool IsValidName = ValidModelName(fileName);
            bool IsValidDate = ValidDateStamp(fileName);
            bool IsValidtime = ValidStartTime(fileName);

            if (isValidVersion && IsValidName != false && IsValidDate != false && IsValidtime == true)
                return true;
            else
                return false;
        }

        /// <summary>
        /// Check file is contain "ProtocolVersion"
        /// </summary>
        public static bool ValidVersion(string fileName)
        {
            if (!(File.Exists(fileName)))
            {
                return false;
            }

            StreamReader stream;
            stream = new StreamReader(fileName);
            stream.BaseStream.Seek(0, SeekOrigin.Begin);

            // The scan stops at the first line containing the key anywhere in it, even inside a
            // longer word; only the key's presence counts, never its value.
            while (!stream.EndOfStream)
            {
                string thisLine = stream.ReadLine();

                
                if (thisLine.Contains("ProtocolVersion"))
                {
                    stream.Close();
                    return true;
                }
            }
            stream.Close();
            return false;
        }

        /// <summary>
        /// Check file is contain "ModelName"
        /// </summary>
        public static bool ValidModelName(string fileName)
        {
            if (!(File.Exists(fileName)))
            {
                return false;
            }

            StreamReader stream;
            stream = new StreamReader(fileName);
            stream.BaseStream.Seek(0, SeekOrigin.Begin);

            while (!stream.EndOfStream)
            {
                string thisLine = stream.ReadLine();

                // Same presence-only test as ValidVersion, with "ModelName" as the key.
                if (thisLine.Contains("ModelName"))
                {
                    stream.Close();
                    return true;
                }
            }
            stream.Close();
            return false;
        }

        /// <summary>
        /// Check file is contain "StartDateStamp"
        /// </summary>
        public static bool ValidDateStamp(string fileName)
        {
            if (!(File.Exists(fileName)))
            {
                return false;
            }

            StreamReader stream;
            stream = new StreamReader(fileName);
            stream.BaseStream.Seek(0, SeekOrigin.Begin);

            while (!stream.EndOfStream)
            {
                string thisLine = stream.ReadLine();

                if (thisLine.Contains("StartDateStamp"))
                {
                    // Only the first StartDateStamp line is tested; with no '=' on it, the file
                    // is not valid.
                    string[] write = thisLine.Split('=');

                    // The pattern is not anchored, so it only has to occur somewhere in that text:
                    // "StartDateStamp=0000-00-00" and "StartDateStamp= 0000-00-00 x" both pass.
                    string strRegex = @"\d{4}-\d{2}-\d{2}";
                    // Closed here because both branches below return.
                    stream.Close();

                    if (write.Length > 1 && Regex.IsMatch(write[1], strRegex))
                        return true;
                    else
                        return false;
                }
            }
            stream.Close();
            return false;
        }

        /// <summary>
        /// Get the "ModelName" value of the dvr file
        /// </summary>
        public static string GetDVRModelKey(string fileName)
        {
            if (!(File.Exists(fileName)))
            {
                return null;
            }

            StreamReader stream;
            string keyValue = "ModelName";

            string[] devidestring = null;

            stream = new StreamReader(fileName);
            stream.BaseStream.Seek(0, SeekOrigin.Begin);

            while (!stream.EndOfStream)
            {
                string thisLine = stream.ReadLine();

                // The first line containing "ModelName" supplies the value: the part between its
                // first and second '=', trimmed, so "ModelName = X" yields "X".
                if (thisLine.Contains(keyValue))
                {
                    devidestring = thisLine.Split('=');

                    stream.Close();

                    return devidestring[1].Trim();
                }
            }
            stream.Close();

            // null stands both for a missing file and for a file without any ModelName line.
            return null;
        }

        /// <summary>
        /// Check the xml protocol file is valid
        /// </summary>
        public static bool ValidProtocolFile(string fileName)
        {
            if (!File.Exists(fileName))
            {
                return false;
            }

            // Only existence is checked; the content is never read.
            return true;
        }

        /// <summary>
        /// Check the xml display file is valid
        /// </summary>
        public static bool ValidDisplayFile(string fileName)
        {
            if (!File.Exists(fileName))
            {
                return false;
            }

            bool isValid = false;

            // The whole file is read into one buffer sized from the stream length.
            FileStream stream = new FileStream(fileName, FileMode.Open, FileAccess.Read);
            byte[] tmpBuffer = new byte[stream.Length];
            int readSize = stream.Read(tmpBuffer, 0, tmpBuffer.Length);

            if (readSize < 0)
            {
                stream.Close();
                return false;
            }


            //Plain
            string tmpString = System.Text.Encoding.UTF8.GetString(tmpBuffer);

            // The opening tag is matched without '>' so attributes may follow it; both the opening
            // and the closing tag must appear in the decoded text.
            if (tmpString.Contains("<DisplayRule") && tmpString.Contains("</DisplayRule>"))
            {
                isValid = true;
            }
            else
            {
                //Encrypted
                byte[] tmpBuffer2 = CryptoAES.Decrypt(tmpBuffer, "<DISPLAY_RULE_PASSWORD>");

                tmpString = System.Text.Encoding.UTF8.GetString(tmpBuffer2);

                if (tmpString.Contains("<DisplayRule") && tmpString.Contains("</DisplayRule>"))
                {
                    isValid = true;
                }
            }

            stream.Close();

            return isValid;
        }


        /// <summary>
        /// Check the first "RCV/", "NOISE/" or "SND/" line of the file holds a start time
        /// </summary>
        public static bool ValidStartTime(string fileName)
        {
            if (!(File.Exists(fileName)))
                return false;

            StreamReader stream;
            stream = new StreamReader(fileName);
            stream.BaseStream.Seek(0, SeekOrigin.Begin);

            while (!stream.EndOfStream)
            {
                string thisLine = stream.ReadLine();
                // Only the first line containing any of the three markers is tested; such a line
                // always contains '/', so the split yields at least two parts.
                if (thisLine.Contains("RCV/") || thisLine.Contains("NOISE/") || thisLine.Contains("SND/"))
                {
                    string[] write = thisLine.Split('/');
                    // The text between the first and second '/' must contain two-digit hours,
                    // minutes and seconds, then any single character and two more digits, e.g.
                    // "RCV/00:00:00.00/..." passes.
                    string strRegex = @"\d{2}:\d{2}:\d{2}.\d{2}";
                    stream.Close();

                    if (Regex.IsMatch(write[1], strRegex))
                        return true;
                    else
                        return false;
                }
            }
            stream.Close();
            return false;
        }

    }
}
