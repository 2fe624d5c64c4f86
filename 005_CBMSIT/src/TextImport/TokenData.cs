using System;
using System.Collections.Generic;

namespace CBMSIT.TextImport
{
    /// <summary>
    /// Defines a type of token object
    /// </summary>
    public class TokenData
    {
        public override string ToString()
        {
 	         return this.Name;
        }

        // Name of the token
        public string Name;

        // exact string match
        public string ExactMatch = "";

        // Block delimiting token (comment, quote etc..)
        public bool BlockType;

        // Token to stop a block delimited token
        public TokenData[] BlockTerminator;

        // Whether or not to keep this token
        public bool Ignore;
    }


    /// <summary>
    /// List and enum of tokens used by this generic lexer
    /// </summary>
    public class TokenType
    {
        public const string Word = "Word";
        public const string BlockContents = "BlockContents";
        public const string Integer = "Integer";
        public const string Double = "Double";
        public const string CR = "CR";
        public const string LF = "LF";
        public const string CRLF = "CRLF";
        public const string CommentLine = "CommentLine";
        public const string ClassifierEnd = "ClassifierEnd";
        public const string ClassifierStart = "ClassifierStart";
        public const string Quote = "Quote";
        public const string ENDOFFILE = "EOF";
        public const string Tab = "Tab";
        public const string Space = "Space";
    }

}
