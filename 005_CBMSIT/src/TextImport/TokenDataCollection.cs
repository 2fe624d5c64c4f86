using System;
using System.Collections.Generic;
using System.Collections;

namespace CBMSIT.TextImport
{
    /// <summary>
    /// Collection class to hold token types. Defines filters for tokens when parsing the file
    /// </summary>
    public class TokenDataCollection : IEnumerable<TokenData>
    {
        // lookup token type by the token representation name
        Dictionary<string, TokenData> tokenDataByName = new Dictionary<string,TokenData>();

        // all token data objects
        List<TokenData> AllTokenData = new List<TokenData>();

        /// <summary>
        /// Pushes the Default tokens used by the lexer
        /// </summary>
        public TokenDataCollection()
        {


            // possible tokens
            List<TokenData> knownTypes = new List<TokenData>(new TokenData[] { 
                new TokenData(){Name=TokenType.Word},
                new TokenData(){Name=TokenType.BlockContents},
                new TokenData(){Name=TokenType.Integer},
                new TokenData(){Name=TokenType.Double},
                new TokenData(){Name=TokenType.CR, ExactMatch="\r", Ignore = false},
                new TokenData(){Name=TokenType.LF, ExactMatch="\n", Ignore = false},
                new TokenData(){Name=TokenType.CRLF, ExactMatch="\r\n", Ignore = false},
                new TokenData(){Name=TokenType.Tab, ExactMatch="\t", Ignore=true},
                new TokenData(){Name=TokenType.Space, ExactMatch=" ", Ignore=true}
            });


            // add default tokens
            this.Add(knownTypes);


            
            TokenData commentLine = new TokenData(){ Name = TokenType.CommentLine, ExactMatch="!"};
            commentLine.BlockTerminator = new TokenData[]{ tokenDataByName[TokenType.CR], 
                tokenDataByName[TokenType.CRLF], tokenDataByName[TokenType.LF] };
            commentLine.BlockType = true;
            commentLine.Ignore = true;
            this.Add(commentLine);



            TokenData classifierStart = new TokenData() {Name = TokenType.ClassifierStart, ExactMatch = "/*"};
            this.Add(classifierStart);

            TokenData classifierEnd = new TokenData(){Name = TokenType.ClassifierEnd, ExactMatch = "*/"};
            this.Add(classifierEnd);




            TokenData startQuote = new TokenData(){ Name = TokenType.Quote, ExactMatch = "\'", BlockType = true };
            this.Add(startQuote);
            tokenDataByName[TokenType.Quote].BlockTerminator = new TokenData[] { tokenDataByName[TokenType.Quote] };
        }


        /// <summary>
        /// Adds a list of token types to the collection
        /// </summary>
        /// <param name="tokenData"></param>
        private void Add(List<TokenData> tokenData)
        {
            foreach (TokenData data in tokenData)
            {
                this.AllTokenData.Add(data);
                this.tokenDataByName.Add(data.Name, data);
            }
        }


        /// <summary>
        /// Index into the colection by token type name
        /// </summary>
        /// <param name="Name">name of the type</param>
        /// <returns></returns>
        public TokenData this[string Name]
        {
            get
            {
                if (this.tokenDataByName.ContainsKey(Name))
                { 
                    return this.tokenDataByName[Name];
                }
                else
                    return null;
            }
        }


        /// <summary>
        /// Add a token type 
        /// </summary>
        /// <param name="Token">token type</param>
        public void Add(TokenData Token)
        {
            this.AllTokenData.Add(Token);
            this.tokenDataByName.Add(Token.Name, Token);
        }


        // IENumerator implemtentions


        public IEnumerator<TokenData> GetEnumerator()
        {
            return this.AllTokenData.GetEnumerator();
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return this.GetEnumerator();
        }
    }
}
