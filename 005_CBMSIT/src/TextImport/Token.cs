using System;
using System.Linq;

namespace CBMSIT.TextImport
{
    /// <summary>
    /// Token class
    /// </summary>
    public class Token
    {
        // Type of token this is
        public TokenData Data;

        // File where token was found
        public string File;

        // In the file, how many character are in before the token was found
        public int CharIndex;

        // The File line number the token was found on
        public int LineNumber;

        // The matching string this token represents
        public string Value;

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="Data">Type of token this is</param>
        /// <param name="File">File that the token came from</param>
        /// <param name="CharIndex">In the file, how many character are in before the token was found</param>
        /// <param name="LineNumber">The File line number the token was found on</param>
        /// <param name="Value">The matching string this token represents</param>
        public Token(TokenData Data, string File, int CharIndex, int LineNumber, string Value)
        {
            this.LineNumber = LineNumber;
            this.Data = Data;
            this.File = File;
            this.CharIndex = CharIndex;
            this.Value = Value;
        }

        public override string ToString()
        {
            return this.Data + ", \'" + this.Value + "\'";
        }
    }

}
