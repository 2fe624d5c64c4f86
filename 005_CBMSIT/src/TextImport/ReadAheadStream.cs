using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;

namespace CBMSIT.TextImport
{
    /// <summary>
    /// Stream class for breaking a text stream into chars, and allowing read ahead functionality
    /// (peeking of upcoming chars in the date stream)
    /// </summary>
    public class ReadAheadStream : IDisposable
    {

        StreamReader FileStreamReader;

        Queue<char> bufferedChars = new Queue<char>();

        public int CharIndex { get; private set; }

        public string FileName { get; private set; }


        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="Path">text file path</param>
        public ReadAheadStream(string Path)
        {
            this.FileName = Path;
            this.FileStreamReader = new StreamReader(File.OpenRead(Path));
        }


        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="stream">stream to read from</param>
        public ReadAheadStream(Stream stream)
        {
            FileName = "";
            this.FileStreamReader = new StreamReader(stream);
        }


        /// <summary>
        /// Gets the next char in the stream
        /// </summary>
        /// <param name="c">next character char in queue</param>
        /// <returns>true if theres another char, false if end of file</returns>
        public bool GetNextChar(out char c)
        {
            // use the queued chars
            if (this.bufferedChars.Count > 0)
            {
                c = this.bufferedChars.Dequeue();
                return true;
            }

            // get the next char from the file
            int reader = this.FileStreamReader.Read();
            CharIndex++;
            if (reader == -1)
            {
                c = '\0';
                return false;
            }
            else
            {
                c = (char)reader;
                return true;
            }
        }


        /// <summary>
        /// Consume / skip characters in the stream
        /// </summary>
        /// <param name="Count">number of chars to consume</param>
        public void Consume(int Count)
        {
            for (int i = 0; i < Count; i++)
            {
                // skip the next char
                char c;
                this.GetNextChar(out c);
            }
        }


        /// <summary>
        /// Peek ahead into the stream for a block of chars
        /// </summary>
        /// <param name="Count">number of chars to read ahead for</param>
        /// <param name="block">char block from stream</param>
        /// <returns></returns>
        public bool ReadAhead(int Count, out string block)
        {
            StringBuilder readAheadBlock = new StringBuilder();
            int foundCount = 0;
            foreach (char c in bufferedChars)
            {
                if (foundCount >= Count)
                    break;
                readAheadBlock.Append(c);
                foundCount++;
            }

            for (int i = foundCount; i < Count; i++)
            {
                int reader = this.FileStreamReader.Read();
                CharIndex++;


                if (reader == -1)
                {
                    // unlikley end of stream, suport
                    block = readAheadBlock.ToString();
                    return false;
                }

                char c = (char)reader;
                this.bufferedChars.Enqueue(c);

                readAheadBlock.Append(c);
            }

            block = readAheadBlock.ToString();
            return true;
        }


        /// <summary>
        /// Closes the underlying reader and stream
        /// </summary>
        public void Dispose()
        {
            if (this.FileStreamReader != null)
            {
                this.FileStreamReader.Dispose();
                this.FileStreamReader = null;
            }
        }

    }
}
