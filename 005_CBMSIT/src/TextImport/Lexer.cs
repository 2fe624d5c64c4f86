using System;
using System.Text;
using System.Collections.Generic;
using System.Collections;
using System.IO;

namespace CBMSIT.TextImport
{
    /// <summary>
    /// Lexer class for generic file format parsing.  Converts a text file stream into tokens.
    /// 
    /// </summary>
    public class Lexer
    {
        // simple character iterator
        ReadAheadStream stream;

        // collection of Token generating lists, Lex() is the iterator method for generating Tokens
        IEnumerator<Token> tokenSource;

        // keep track of current line number
        int Line = 1;

        // Possible token types
        TokenDataCollection tokenTypes = new TokenDataCollection();

        // Dictionary of possible token types by the first character in the token
        Dictionary<char, List<TokenData>> TokenExactMatchesByFirstChar = new Dictionary<char, List<TokenData>>();


        /// <summary>
        /// Constructor and Initializing method
        /// </summary>
        /// <param name="stream">ReadAheadStream to feed characters from</param>
        public Lexer(ReadAheadStream stream)
        {
            this.stream = stream;

            // load lookup table
            this.BuildTokenMatchLookup();


            // kick start the lexer
            this.tokenSource = this.Lex().GetEnumerator();
            this.GetNextToken(false);
        }


        /// <summary>
        /// Retrieves What is currently peeked in memory
        /// </summary>
        /// <param name="SkipLineBreaks">skip over line break tokens</param>
        /// <returns></returns>
        public Token GetNextToken(bool SkipLineBreaks)
        {
            // Generates a new Token into memory from the Lex() method, resuming the Lex() method from where it left off, not running the method again
            if (!tokenSource.MoveNext())
            {
                this.EndOfStream = true;
                // reach the end of the stream, return the EOF token
                return this.GetEndOfStreamToken();
            }

            // get the token queued into memory
            Token result = this.GetCurrent();

            if (SkipLineBreaks)
            {
                while (result.Data.Name == TokenType.CR || 
                    result.Data.Name == TokenType.LF || 
                    result.Data.Name == TokenType.CRLF)
                { 
                    // try to get the next token
                    if (!tokenSource.MoveNext())
                    {
                        this.EndOfStream = true;
                        // reach the end of the stream, return the EOF token
                        return this.GetEndOfStreamToken();
                    }

                    result = this.GetCurrent();
                }
            }

            // return the token in memory
            return result;
        }


        /// <summary>
        /// Get the "EOF" token, and save off the last file path and char index from whatever was last in memory
        /// for error reporting purposes
        /// </summary>
        /// <returns></returns>
        private Token GetEndOfStreamToken()
        {
            Token lastToken = tokenSource.Current;
            if (lastToken != null)
            {
                TokenData EOFNULLTokenData = new TokenData();
                EOFNULLTokenData.Name = TokenType.ENDOFFILE;
                return new Token(EOFNULLTokenData, lastToken.File, lastToken.CharIndex, lastToken.LineNumber, TokenType.ENDOFFILE);
            }
            else
            {
                TokenData EOFNULLTokenData = new TokenData();
                EOFNULLTokenData.Name = TokenType.ENDOFFILE;
                return new Token(EOFNULLTokenData, "", 0, 0, TokenType.ENDOFFILE);
            }
        }


        /// <summary>
        /// Get the token currently in memory.
        /// </summary>
        /// <returns></returns>
        public Token GetCurrent()
        {
            if (this.EndOfStream)
            {
                // reach the end of the stream, return the EOF token
                return this.GetEndOfStreamToken();
            }

            return this.tokenSource.Current;
        }


        /// <summary>
        /// Get the token currently in memory assuming it is a quotation (only works if the previous token was a quote)
        /// <para>
        /// This will bump to the next token to skip the ending quotation token (and any white after it)
        /// </para>
        /// </summary>
        /// <returns></returns>
        public Token GetQuotedValue()
        {
            Token quotedText = GetNextToken(false);
            GetNextToken(false);
            return quotedText;
        }


        /// <summary>
        /// Builds the exact match lookup dictionary
        /// </summary>
        private void BuildTokenMatchLookup()
        {
            this.TokenExactMatchesByFirstChar.Clear();
            foreach (TokenData type in this.tokenTypes)
            {
                // only calculate if a Exact Match String is specified
                if (type.ExactMatch != "")
                {
                    // does key already exist
                    if (this.TokenExactMatchesByFirstChar.ContainsKey(type.ExactMatch[0]))
                    {
                        this.TokenExactMatchesByFirstChar[type.ExactMatch[0]].Add(type);
                    }
                    else
                    {
                        this.TokenExactMatchesByFirstChar.Add(type.ExactMatch[0], new List<TokenData>(new TokenData[]{type}));
                    }
                }
            }
        }


        private void BuildTokenMatchLookup(params TokenData[] Possible)
        {
            this.TokenExactMatchesByFirstChar.Clear();
            foreach (TokenData type in Possible)
            {
                // only calculate if a Exact Match String is specified
                if (type.ExactMatch != "")
                {
                    // does key already exist
                    if (this.TokenExactMatchesByFirstChar.ContainsKey(type.ExactMatch[0]))
                    {
                        this.TokenExactMatchesByFirstChar[type.ExactMatch[0]].Add(type);
                    }
                    else
                    {
                        this.TokenExactMatchesByFirstChar.Add(type.ExactMatch[0], new List<TokenData>(new TokenData[] { type }));
                    }
                }
            }
        }


        /// <summary>
        /// Add a new token Definition
        /// </summary>
        /// <param name="Data">TokenData to add</param>
        public void AddTokenData(TokenData Data)
        {
            this.tokenTypes.Add(Data);
            this.BuildTokenMatchLookup();
        }


        /// <summary>
        /// Determines whether we are at the end of the file.
        /// </summary>
        public bool EndOfStream;

        /// <summary>
        /// Lexer / tokenizer. Takes a single character stream and returns a stream of tokens, based on the 
        /// defined tokens
        /// </summary>
        public IEnumerable<Token> Lex()
        {
            // Token that is returned from this itterator
            Token currentToken = null;

            bool DoingBlockContent = false;
            bool ignoreBlockContent = false;
            char currentChar;

            // Character stream buffer
            StringBuilder Buffer = new StringBuilder();

            // List of tokens that match the bufferd chars
            // List is needed to acount for possible collisions with shorter or longer 
            // token exact matches
            List<TokenData> ExactMatchCandidates;


            bool noExactMatchFound = false;
            while (this.stream.GetNextChar(out currentChar))
            {
                // see if matches first character
                if (this.TokenExactMatchesByFirstChar.ContainsKey(currentChar))
                {
                    ExactMatchCandidates = this.TokenExactMatchesByFirstChar[currentChar];

                    if (ExactMatchCandidates.Count > 0)
                    {

                        // sort list so that lexer tests longest possible matches first
                        ExactMatchCandidates.Sort(new TokenExactMatchLengthComparer());

                        noExactMatchFound = true;

                        // test the possible exact matches, if match yield the deffined token.
                        foreach (TokenData ExactMatchCandidate in ExactMatchCandidates) 
                        {
                            string ReadAheadBlock = "";

                            // see if we can read ahead enough.
                            // TokenExactMatch has a length of 1 already, string will mach perfectly when we tack on the length-1 
                            // that needs to be read after the intial char pulled from the stream above
                            if (!this.stream.ReadAhead(ExactMatchCandidate.ExactMatch.Length - 1, out ReadAheadBlock))
                            {
                                // end of stream reached while reading ahead, yield the buffer contents as a token
                                if (DoingBlockContent)
                                {
                                    currentToken = new Token(this.tokenTypes[TokenType.BlockContents], this.stream.FileName, this.stream.CharIndex, Line, Buffer.ToString() + ReadAheadBlock);
                                    DoingBlockContent = false;
                                    yield return currentToken;
                                }
                                else
                                {
                                    currentToken = this.ResolveToken(Buffer.ToString() + ReadAheadBlock, Line);
                                    yield return currentToken;
                                }

                                // Reset Buffer
                                Buffer = new StringBuilder();

                                this.stream.Consume(ExactMatchCandidate.ExactMatch.Length - 1);
                            }

                            // test for exact string match
                            if (ExactMatchCandidate.ExactMatch == currentChar + ReadAheadBlock)
                            {
                                noExactMatchFound = false;
                                // match found. YIELD buffer

                                // yield the buffer contentes as a token
                                if (Buffer.Length > 0)
                                { 
                                    // This is where a block token (delimiters) will pick up characters 
                                    // it may not have before an exact token match was found
                                    if (DoingBlockContent)
                                    {
                                        string blockContents = Buffer.ToString();
                                        currentToken = new Token(this.tokenTypes[TokenType.BlockContents], this.stream.FileName, this.stream.CharIndex, Line, Buffer.ToString());
                                        this.Line += this.CountLinesInString(blockContents);
                                        if (!ignoreBlockContent)
                                        {
                                            yield return currentToken;
                                        }
                                    }
                                    else
                                    {
                                        currentToken = this.ResolveToken(Buffer.ToString(), Line);
                                        yield return currentToken;
                                    }

                                    // Reset Buffer
                                    Buffer = new StringBuilder();
                                }


                                if (!ExactMatchCandidate.Ignore)
                                {
                                    // now yield the token defined
                                    currentToken = new Token(ExactMatchCandidate, this.stream.FileName, this.stream.CharIndex, Line, ExactMatchCandidate.ExactMatch);
                                    yield return currentToken;
                                }

                                if (ExactMatchCandidate.BlockType && !DoingBlockContent)
                                { // Block types deffine start of delimiters

                                    // turn on Block contents (this comes off as token type BlockContents)
                                    DoingBlockContent = true;
                                    ignoreBlockContent = ExactMatchCandidate.Ignore;

                                    // change lexer match to look for block terminator
                                    BuildTokenMatchLookup(ExactMatchCandidate.BlockTerminator);

                                }
                                else
                                {
                                    // reset block content flags
                                    ignoreBlockContent = false;
                                    DoingBlockContent = false;


                                    // reset to outer token list.
                                    BuildTokenMatchLookup();
                                }

                                if (ExactMatchCandidate.Name == TokenType.LF ||
                                    ExactMatchCandidate.Name == TokenType.CR ||
                                    ExactMatchCandidate.Name == TokenType.CRLF)
                                {
                                    this.Line++;
                                }

                                // Found string match, consume the added length +1 of the added length it took to match it
                                this.stream.Consume(ExactMatchCandidate.ExactMatch.Length - 1);


                                break;
                            }
                        }

                        // if we found a collision.
                        // add the first char of a bufferd string match and "replay" rest on next loop
                        if (noExactMatchFound)
                        {

                            Buffer.Append(currentChar);
                        }
                    }

                }
                else
                {
                    Buffer.Append(currentChar);
                } // if Char Key Lookup
            } // while chars from stream
            this.stream.Dispose();


            // end of charactor stream
            // yield the last of the buffer. Remember token names were chnged with BlockType=yes
            if (Buffer.Length > 0)
            {
                if (DoingBlockContent)
                {
                    currentToken = new Token(this.tokenTypes[TokenType.BlockContents], this.stream.FileName, this.stream.CharIndex, Line, Buffer.ToString());
                    if (!ignoreBlockContent)
                    {
                        yield return currentToken;
                    }
                }
                else
                {
                    currentToken = this.ResolveToken(Buffer.ToString(), Line);
                    yield return currentToken;
                }
            }
        }


        /// <summary>
        /// Comparer method for sorting TokenData by descending exact match string length, for the
        /// lexer to read the largest possible token first
        /// </summary>
        public class TokenExactMatchLengthComparer : IComparer<TokenData>
        {
            public int Compare(TokenData x, TokenData y)
            {
                return y.ExactMatch.Length.CompareTo(x.ExactMatch.Length);
            }
        }


        /// <summary>
        /// Counts the number of line breaks in a string.  Used to keep track of file line position
        /// for tokens that span multiple lines
        /// </summary>
        /// <param name="s">String to parse</param>
        /// <returns>the number of lines found</returns>
        private int CountLinesInString(string s)
        {
            int result = 0;
            bool crlflag = false;

            foreach (char c in s)
            {
                if (c == '\r')
                { // possible CR-LF prepare for lf
                    crlflag = true;
                    result++;
                }

                if (c == '\n')
                { // unix or CR
                    if (!crlflag)
                        result++;
                    crlflag = false;
                }

            }

            return result;
        }


        /// <summary>
        /// Seed the deffinitions for how to resolve token types
        /// </summary>
        /// <param name="chunk"></param>
        /// <returns></returns>
        private Token ResolveToken(string chunk, int Line)
        {
            // try Int
            int tryInt;
            if (Int32.TryParse(chunk, out tryInt))
            {
                return new Token(this.tokenTypes[TokenType.Integer], this.stream.FileName, this.stream.CharIndex, Line, chunk);
            }

            // try double
            double tryDouble;
            if(Double.TryParse(chunk, out tryDouble))
            {
                return new Token(this.tokenTypes[TokenType.Double], this.stream.FileName, this.stream.CharIndex, Line, chunk);
            }

            return new Token(this.tokenTypes[TokenType.Word], this.stream.FileName, this.stream.CharIndex, Line, chunk);
        }

    }
}
