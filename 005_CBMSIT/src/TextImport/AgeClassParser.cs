using System;
using System.Collections.Generic;
using System.IO;
using CBMSIT.UserData;

namespace CBMSIT.TextImport
{
	/// <summary>
	/// This class parses a text file containing a list of age classes. Age classes are placed in the AgeClasses list.
	/// </summary>
	public class AgeClassParser
	{
		private Lexer lexer;

		/// <summary>
		/// Default constructor.
		/// </summary>
		/// <param name="Path">Path to the agre class file.</param>
		public AgeClassParser(string Path)
		{
			FileStream InputStream = File.OpenRead(Path);
			ReadAheadStream LexerStream = new ReadAheadStream(InputStream);
			lexer = new Lexer(LexerStream);
		}

		/// <summary>
		/// This is the main method of the age class file parser.
		/// </summary>
		public void ParseAgeClassFile()
		{
			Token token = lexer.GetCurrent();
			switch(token.Data.Name)
			{
				case "LF":
				case "CR":
				case "CRLF":
				case "CommentLine":
					token = lexer.GetNextToken(true);  // skip the newline character to get ready for the block.
					ParseAgeClasses();
				break;
				case "Word":  // The beginning of the Age Class Collection Block
					ParseAgeClasses();
					return;
				case "ClassifierStart":
					break;
				case "ClassifierEnd":
					break;
				case "BlockContents":
					break;
				case "Integer":
					break;
				case "Double":
					break;
				case "Quote":
					break;
				default:
					ParseException.Throw( new ParseException( TextImporter.UnexpectedItemInFile, token ) );
					break;
			}
		}
		/// <summary>
		/// This method processes the token stream for the age classes.
		/// </summary>
		private void ParseAgeClasses()
		{
			Token token = lexer.GetCurrent();
			int curYear = 0;
			HashSet<string> AgeClassNames = new HashSet<string>();
			while(!lexer.EndOfStream)
			{
					if( token.Data.Name == "Word" )
					{
						string AgeClassName = token.Value;
                        if ( AgeClassNames.Contains( AgeClassName ) )
                        {
							string ErrorMsg = string.Format(
								string.Format("Duplicate age class name \"{0}\" detected", AgeClassName));
							ParseException.Throw( new ParseException( ErrorMsg, token ) );
                        }
						AgeClassNames.Add( AgeClassName );
						token = lexer.GetNextToken( true );  // Get the Integer that is the size.
						if( token.Data.Name == "Integer" )
						{
							int size = Convert.ToInt32( token.Value );
							AgeClass newAgeClass = new AgeClass( AgeClassName, size, curYear );
							AgeClasses.Add( newAgeClass );
							if( size == 0 )
								curYear = 1;
							else curYear += size;
							token = lexer.GetNextToken( true );	 // To get the next Word or end.
						}
						else
						{
							ParseException.Throw( new ParseException( TextImporter.AgeClassSizeError, token ) );
							return;
						}
					}
					else
					{
						ParseException.Throw( new ParseException( TextImporter.AgeClassNameError, token ) );
						return;
					}
			}

		}
		/// <summary>
		/// Gets the list of age classes read in from the age class file.
		/// </summary>
		public List<AgeClass> AgeClasses = new List<AgeClass>();
	}
}
