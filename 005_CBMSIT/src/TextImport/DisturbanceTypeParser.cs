/*
 * Reads a disturbance type file into DisturbanceTypes, where each record is a name token followed
 * by a quoted description. The constructor opens the file and wraps it in the lexer.
 * ParseDisturbanceTypesFile must then be called to inspect the first token, step over a leading
 * line break or comment token, and run the record loop until EOF.
 */
using System.Collections.Generic;
using System.IO;
using CBMSIT.UserData;


namespace CBMSIT.TextImport
{
    public class DisturbanceTypeParser
    {
        DisturbanceEvent newdist;
        Lexer lexer;
        public List<DisturbanceType> DisturbanceTypes = new List<DisturbanceType>();
        public DisturbanceTypeParser(string Path)
        {
            lexer = new Lexer(new ReadAheadStream(File.OpenRead(Path)));
        }

        public void ParseDisturbanceTypesFile()
        {
            Token current = lexer.GetCurrent();

            // Only a Word may start the records directly; any other first token apart from a line
            // break or comment is reported as an unexpected item.
            switch (current.Data.Name)
            {
                case "LF":
                case "CR":
                case "CRLF":
                case "CommentLine":
                    lexer.GetNextToken(true);
                    ParseDisturbanceTypes();
                    break;
                case "Word":
                    //no column names
                    ParseDisturbanceTypes();
                    break;
                default:
                    ParseException.Throw(new ParseException(TextImporter.UnexpectedItemInFile, current));
                    break;
            }
        }
        private void ParseDisturbanceTypes()
        {
            Token current = lexer.GetCurrent();

            while (current.Data.Name != "EOF")
            {
                switch (current.Data.Name)
                {
                    case "Word":

                        string disturbancetypename = current.Value;

                        current = lexer.GetNextToken(true);

                        // A name not followed by a Quote token is reported and parsing stops,
                        // keeping the types already added.
                        if (current.Data.Name == "Quote")
                        {
                            current = lexer.GetQuotedValue();
                            string description = current.Value;
                            // The quoted text is passed as both of the last two constructor
                            // arguments. For example, name Fire with quoted text Wildfire gives
                            // DisturbanceType("Fire", "Wildfire", "Wildfire").
                            DisturbanceType dist = new DisturbanceType(disturbancetypename, description, description);
                            DisturbanceTypes.Add(dist);
                            current = lexer.GetNextToken(true);
                        }
                        else
                        {
                            ParseException.Throw(new ParseException(TextImporter.UnexpectedItemInFile, current));
                            return;
                        }
                        break;

                    // The token returned after a description must be the next name or EOF;
                    // anything else is reported and ends parsing here.
                    default:
                        ParseException.Throw(new ParseException(TextImporter.UnexpectedItemInFile, current));
                        return;
                }

            }
        }

    }
}
