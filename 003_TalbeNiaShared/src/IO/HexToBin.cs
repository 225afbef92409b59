/*
 * Converts an Intel HEX file, whose path is read from the static downloadFile, into a raw binary
 * image. Data records (type 0) have their payload bytes appended in file order, type 4 records are
 * skipped, and an end-of-file record (type 1) stops reading. Record addresses are not used, so the
 * output is just the concatenated payloads. The image is written next to the input, and
 * downloadFile then points at it, so callers set it before the call and read it again afterwards.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace TalbeNia.Shared.IO
{
    public class HexToBin
    {
        /// <summary>
        /// Byte array that grows by reallocating and copying on every append. A null array stands
        /// for empty, which is also the state after the default or zero-length constructor.
        /// </summary>
        private class rawBuffer
        {
            byte[] rawDataBuffer = null;

            public rawBuffer()
            {
            }

            public rawBuffer(byte nlength)
            {
                if(nlength != 0)
                    rawDataBuffer = new byte[nlength];
            }

            /// <summary>
            /// Null or empty input is ignored, so a null result from HexToBinData adds nothing.
            /// </summary>
            public void addData(byte[] readData)
            {
                if (readData == null || readData.Length == 0)
                    return;

                if (rawDataBuffer == null)
                {
                    rawDataBuffer = new byte[readData.Length];
                    Buffer.BlockCopy(readData, 0, rawDataBuffer, 0, readData.Length);
                }
                else
                {
                    byte[] tmepByte = new byte[rawDataBuffer.Length + readData.Length];
                    Buffer.BlockCopy(rawDataBuffer, 0, tmepByte, 0, rawDataBuffer.Length);
                    Buffer.BlockCopy(readData, 0, tmepByte, rawDataBuffer.Length, readData.Length);
                    rawDataBuffer = tmepByte;
                }
            }

            public int indexOf(byte findData, int startIdx)
            {
                if (rawDataBuffer == null || rawDataBuffer.Length < startIdx)
                    return -1;

                for(int i = startIdx; i < rawDataBuffer.Length; i++)
                {
                    if(rawDataBuffer[i] == findData)
                        return i;
                }
                
                return -1;
            }

            public byte getAt(int x)
            {
                // Out-of-range reads return 0xFF instead of throwing, so a stored 0xFF byte and a
                // miss look the same.
                if (rawDataBuffer == null || rawDataBuffer.Length <= x)
                    return 0xFF;

                return rawDataBuffer[x];
            }

            public int length()
            {
                return rawDataBuffer.Length;
            }

            public void Remove(int startIdx, int nSize)
            {
                if (rawDataBuffer == null || rawDataBuffer.Length == 0)
                    return;

                if(nSize >= rawDataBuffer.Length)
                {
                    rawDataBuffer = null;
                }
                else
                {
                    int nTempCnt = rawDataBuffer.Length - nSize;
                    byte[] tmepByte = new byte[nTempCnt];

                    Buffer.BlockCopy(rawDataBuffer, startIdx + nSize, tmepByte, 0, nTempCnt);
                    rawDataBuffer = tmepByte;
                }
            }

            /// <summary>
            /// Example: with length 5 and idx 2, bytes 0-1 and then bytes 3-4 are copied into a new
            /// 4-byte array.
            /// </summary>
            public void RemoveAt(int idx)
            {
                if (rawDataBuffer == null || rawDataBuffer.Length == 0)
                    return;

   				int nTempCnt = rawDataBuffer.Length - 1;
                byte[] tmepByte = new byte[nTempCnt];

                if(idx == 0)
                {
                    Buffer.BlockCopy(rawDataBuffer, 1, tmepByte, 0, nTempCnt);
                }
                else
                {
                    Buffer.BlockCopy(rawDataBuffer, 0, tmepByte, 0, idx);
                    Buffer.BlockCopy(rawDataBuffer, idx+1, tmepByte, idx, nTempCnt - idx);
                }
                rawDataBuffer = tmepByte;
            }

            public void deleteAll()
            {
                rawDataBuffer = null;
            }
            
            public byte[] getData()
            {
                return rawDataBuffer;
            }
        }

        public static string downloadFile;
        public static bool Hex2BinIntel()
        {
            rawBuffer TempBuffer = new rawBuffer();
            
            // Hex -> Bin
            string len;
            StreamReader sr = new StreamReader(downloadFile);
            byte lineLen;

            while((len = sr.ReadLine()) != null)
            {
                // Any line not starting with ':' closes the reader and returns false, with no
                // output written.
                if(len.Substring(0, 1) != ":")
                {
                    sr.Close();
                    return false;
                }

                // Record layout is ':', byte count (chars 1-2), address (3-6), type (7-8), then
                // data from char 9. A count of 0x10 means 16 bytes, so 32 hex characters are read.
                lineLen = byte.Parse(len.Substring(1, 2), System.Globalization.NumberStyles.AllowHexSpecifier);	// data length
                byte mode = byte.Parse(len.Substring(7, 2), System.Globalization.NumberStyles.AllowHexSpecifier);	// tpye
                
                //EndLine
                if(mode == 1)
                {
                    break;
                }
                else if(mode == 4)
                {
                }
                else if(mode == 0)
                    TempBuffer.addData(HexToBin.HexToBinData(len.Substring(9, lineLen * 2)));
            }
            sr.Close();

            // Make File
            string outputPath = downloadFile;
            // Drops the last three characters whatever they are, e.g. "image.hex" becomes
            // "image.bin".
            outputPath = outputPath.Remove(outputPath.Length - "hex".Length, "hex".Length);
            outputPath += "bin";

            using(FileStream fsOut = new FileStream(outputPath, FileMode.Create, FileAccess.Write))
            using(BinaryWriter bw = new BinaryWriter(fsOut))
            {
                bw.Write(TempBuffer.getData(), 0, TempBuffer.getData().Length);
            }
            
            // Later readers of downloadFile get the binary path, not the hex one.
            downloadFile = outputPath;
            return true;
        }

        private static byte[] HexToBinData(string data)
        {
            // Odd-length text returns null. Otherwise each pair of hex digits becomes one byte,
            // e.g. "0A1B" gives 0x0A, 0x1B.
            if (data.Length % 2 != 0)
                return null;

            byte[] bin = new byte[data.Length / 2];
            string str;
            for (int j = 0; j < data.Length / 2; j++)
            {
                str = data.Substring(j * 2, 2);
                byte b = byte.Parse(str, System.Globalization.NumberStyles.HexNumber);
                bin[j] = b;
            }
            return bin;
        }
    }
}
