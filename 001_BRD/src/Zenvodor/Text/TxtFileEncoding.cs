/*
 * Guesses a text file's encoding from its byte-order mark. The file-name overloads open the file
 * for reading and pass the stream on; the stream overloads read up to its first four bytes, match
 * them against the UTF-16 big-endian, UTF-16 little-endian and UTF-8 marks, and return the given
 * default, or Encoding.Default, when none matches.
 */
using System;
using System.IO;
using System.Text;

namespace Zenvodor.Text
{
    /// <summary>
    /// 该类用以探测一个文本文件的编码。
    /// </summary>
    public class TxtFileEncoding
    {
        /// <summary>
        /// 构造函数。
        /// </summary>
        public TxtFileEncoding()
        {
        }

        /// <summary>
        /// 获取指定文件的编码,如果探测失败,则认为是以系统默认编码保存的。
        /// </summary>
        /// <param name="fileName">文件名</param>
        /// <returns>返回编码格式</returns>
        public static Encoding GetEncoding(string fileName)
        {
            return GetEncoding(fileName, Encoding.Default);
        }

        /// <summary>
        /// 获取指定文件的编码。
        /// </summary>
        /// <param name="stream">文件流</param>
        /// <returns>返回编码格式</returns>
        public static Encoding GetEncoding(FileStream stream)
        {
            return GetEncoding(stream, Encoding.Default);
        }

        /// <summary>
        /// 获取指定文件的编码。
        /// </summary>
        /// <param name="fileName">文件名</param>
        /// <param name="defaultEncoding">如果探测失败, 默认返回的编码</param>
        /// <returns>返回编码格式</returns>
        public static Encoding GetEncoding(string fileName, Encoding defaultEncoding)
        {
            // The file is opened with FileShare.Read so other readers are not blocked, and the
            // stream is closed before the result is returned.
            FileStream fileStream = new FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.Read);
            Encoding e = GetEncoding(fileStream, defaultEncoding);
            fileStream.Close();
            return e;
        }

        /// <summary>
        /// 获取指定文件的编码。
        /// </summary>
        /// <param name="stream">文件流</param>
        /// <param name="defaultEncoding">如果探测失败, 默认返回的编码</param>
        /// <returns>返回编码格式</returns>
        public static Encoding GetEncoding(FileStream stream, Encoding defaultEncoding)
        {
            Encoding targetEncoding = defaultEncoding;
            // A null stream or one shorter than 2 bytes returns the default at once; otherwise the
            // Length checks keep every ReadByte within the file.
            if (stream != null && stream.Length >= 2)
            {
                //保存文件流的前4个字节
                byte byte1 = 0;
                byte byte2 = 0;
                byte byte3 = 0;
                byte byte4 = 0;

                //保存当前Seek位置
                long origPos = stream.Seek(0, SeekOrigin.Current);
                stream.Seek(0, SeekOrigin.Begin);

                int nByte = stream.ReadByte();
                byte1 = Convert.ToByte(nByte);
                byte2 = Convert.ToByte(stream.ReadByte());

                // Missing third and fourth bytes stay 0, so a 2-byte file can match only the
                // UTF-16 marks. The tests cannot overlap because each needs a different first
                // byte; for example, EF BB BF gives UTF8.
                if(stream.Length>=3)
                    byte3 = Convert.ToByte(stream.ReadByte());
                if (stream.Length >= 4)
                    byte4 = Convert.ToByte(stream.ReadByte());

                //根据文件流的前4个字节判断Encoding

                //第一种情况:大端
                if (byte1 == 0xFE && byte2 == 0xFF)
                    targetEncoding = Encoding.BigEndianUnicode;

                //第二种情况:小端
                if (byte1 == 0xFF && byte2 == 0xFE && byte3 != 0xFF)
                    targetEncoding = Encoding.Unicode;

                //第三种情况:前3个字节为EFBBBF用UTF8
                if (byte1 == 0xEF && byte2 == 0xBB && byte3 == 0xBF)
                    targetEncoding = Encoding.UTF8;

                stream.Seek(origPos, SeekOrigin.Begin);
            }
            return targetEncoding;
        }
    }
}
