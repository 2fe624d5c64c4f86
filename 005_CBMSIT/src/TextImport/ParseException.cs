using System;

namespace CBMSIT.TextImport
{
    /// <summary>
    /// An error found while parsing a user text file, at the line and character of the token that caused it.
    /// </summary>
    public class ParseException : Exception
    {
        // The token at which the error was found
        public Token Token { get; private set; }

        // The File line number of the token
        public int LineNumber { get; private set; }

        // How many characters of the file were read when the token was found
        public int CharIndex { get; private set; }

        public ParseException(string Message, Token Token)
            : base(string.Format("{0} (line {1}, character {2}, found '{3}')", Message, Token.LineNumber, Token.CharIndex, Token.Value))
        {
            this.Token = Token;
            this.LineNumber = Token.LineNumber;
            this.CharIndex = Token.CharIndex;
        }

        public static void Throw(ParseException Exception)
        {
            throw Exception;
        }
    }
}
