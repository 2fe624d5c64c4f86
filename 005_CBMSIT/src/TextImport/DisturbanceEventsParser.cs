/*
 * Reads a tokenized text file of disturbance events into DisturbanceEvents, one event per line,
 * checking each field against the lookups given to the constructor. The constructor opens the file
 * and sets up the lexer. ParseDisturbanceEventsFile checks the first token and hands over to
 * ParseDisturbanceEvents, which walks the token stream field by field until EOF. Classifier
 * values, age classes and disturbance types must already be known, since tokens are validated
 * against them as they are read.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using CBMSIT.UserData;

namespace CBMSIT.TextImport
{
    public class DisturbanceEventsParser
    {
        /// <summary>
        /// Filled in file order; an event is appended only after its whole line parses.
        /// </summary>
        public List<DisturbanceEvent> DisturbanceEvents = new List<DisturbanceEvent>();

        /// <summary>
        /// AgeClassLookup maps age-class names to their year ranges; DisturbanceTypeLookup holds
        /// the allowed disturbance type names.
        /// </summary>
        private Dictionary<string, AgeClass> AgeClassLookup;
        private HashSet<string> DisturbanceTypeLookup;
        private HashSet<string>[] ClassifierSets;
        private int NumberOfClassifiers;

        /// <summary>
        /// ClassifierSets holds the allowed value names of each classifier, indexed from 0, and
        /// needs at least NumberOfClassifiers entries. File.OpenRead runs here, so a missing path
        /// fails at construction rather than at parse time.
        /// </summary>
        public DisturbanceEventsParser(string Path, int NumberOfClassifiers, HashSet<string>[] ClassifierSets, Dictionary<string, AgeClass> AgeClassLookup, HashSet<string> DisturbanceTypeLookup )
        {
            this.AgeClassLookup = AgeClassLookup;
            this.DisturbanceTypeLookup = DisturbanceTypeLookup;
            this.ClassifierSets = ClassifierSets;
            this.NumberOfClassifiers = NumberOfClassifiers;
            lexer = new Lexer(new ReadAheadStream(File.OpenRead(Path)));
        }

        private Lexer lexer = null;

        public void ParseDisturbanceEventsFile()
        {
            Token current = lexer.GetCurrent();
            
            // Only a line break, a comment line or a Word may open the file. One leading line
            // break or comment token is skipped before the events are parsed; anything else is
            // reported as an unexpected item.
            switch (current.Data.Name)
            {
            
			case "LF":
			case "CR":
			case "CRLF":
				{
					// skip 
					lexer.GetNextToken(true);

					ParseDisturbanceEvents();
                    break;
				}
			case "CommentLine":
				{
					// skip 
					lexer.GetNextToken(true);

					ParseDisturbanceEvents();
					break;
				}
			case "Word":
				ParseDisturbanceEvents();
				break;

            default:
                {
                    ParseException.Throw(new ParseException(TextImporter.UnexpectedItemInFile, current));
                    break;
                }
            }
        }

        /// <summary>
        /// Field order per line: one value per classifier, the age-class flag, four ages or
        /// age-class names, 21 eligibility numbers, efficiency, sort type, target type, target sum,
        /// disturbance type, year, and an optional spatial reference. A field that fails its check
        /// is reported through ParseException.Throw and the method returns, so the half-built event
        /// is never added.
        /// </summary>
        public void ParseDisturbanceEvents()
        {
            bool NoException = false;
            Token token = lexer.GetCurrent();
            while (token.Data.Name != "EOF")
            {
                DisturbanceEvent disturbanceEvent = new DisturbanceEvent();
                // Classifier values are stored under keys 1 to NumberOfClassifiers (i + 1). Each
                // must be a name in that classifier's set or the wildcard '?'; Word, Integer and
                // Double tokens are all accepted as names.
                for (int i = 0; i < NumberOfClassifiers; i++)
                {
                    if (token.Data.Name == "Word" ||
                        token.Data.Name == "Integer" ||
                        token.Data.Name == "Double")
                    {
                        if( ClassifierSets[i].Contains(token.Value) || token.Value == "?" )
                        {
                            disturbanceEvent.ClassifierValues.Add(i + 1, token.Value);
                            token = lexer.GetNextToken(NoException);
                        }
                        else
                        {
                            string ex = String.Format(TextImporter.UndefinedClassifierValue, token.Value);
                            ParseException.Throw(new ParseException(ex ,token));
                            return;
                        }
                    }
                    else
                    {
                        ParseException.Throw(new ParseException(TextImporter.InvalidClassifierValue, token));
                        return;
                    }
                }
                bool BooleanTest = false;
                int IntTest;
                // The flag accepts text Boolean.TryParse understands, such as true or False, or an
                // Integer where 0 means false and any other number true. For example, 1 and 2 both
                // turn age classes on.
                if (Boolean.TryParse(token.Value, out BooleanTest) )
                {
                    disturbanceEvent.UsingAgeClass = BooleanTest;
                    token = lexer.GetNextToken(NoException);
                }
                else if (token.Data.Name == "Integer")
                {
                    IntTest = Convert.ToInt32(token.Value);
                    if (IntTest == 0)
                    {
                        disturbanceEvent.UsingAgeClass = false;
                        token = lexer.GetNextToken(NoException);
                    }
                    else 
                    {
                        disturbanceEvent.UsingAgeClass = true;
                        token = lexer.GetNextToken(NoException);
                    }
                }
                else
                {
                    ParseException.Throw( new ParseException( TextImporter.InvalidBooleanUsingAgeClassToken, token ) );
                    return;
                }
                if (disturbanceEvent.UsingAgeClass)
                {
                    // With age classes, four age-class names give the ranges: positions 0 and 2
                    // take the class's StartYear, positions 1 and 3 its EndYear.
                    for (int i = 0; i < 4; i++)
                    {
                        if (token.Data.Name == "Word" && AgeClassLookup.ContainsKey(token.Value))
                        {
                            AgeClass ageClass = AgeClassLookup[token.Value];
                            if (i == 0 || i == 2)
                            {
                                disturbanceEvent.AgeClasses[i] = ageClass.StartYear;
                            }
                            else
                            {
                                disturbanceEvent.AgeClasses[i] = ageClass.EndYear;
                            }
                            token = lexer.GetNextToken(NoException);
                        }
                        else
                        {
                            string ex = String.Format(TextImporter.InvalidAgeClassIdentifier, token.Value);
                            ParseException.Throw(new ParseException(ex, token));
                            return;
                        }
                    }
                }
                else
                {
                    // Without age classes, the four fields are plain integer ages.
                    for (int i = 0; i < 4; i++)
                    {
                        
                        if (token.Data.Name == "Integer")
                        {
                            disturbanceEvent.AgeClasses[i] = Convert.ToInt32(token.Value);
                            token = lexer.GetNextToken(NoException);
                        }
                        else
                        {
                            string ex = String.Format(TextImporter.InvalidAgeToken, token.Value);
                            ParseException.Throw(new ParseException(ex, token));
                            return;
                        }
                    }
                }
                // Exactly 21 eligibility parameters follow, each an Integer or Double stored as
                // double.
                for (int i=0; i<21; i++)
                {
                    if (token.Data.Name == "Integer" ||
                        token.Data.Name == "Double")
                    {
                        disturbanceEvent.EligibilityParameters[i] = Convert.ToDouble(token.Value);
                        token = lexer.GetNextToken(NoException);
                    }
                    else
                    {
                        string ex = String.Format(TextImporter.InvalidEligibilityToken, token.Value);
                        ParseException.Throw(new ParseException(ex, token));
                        return;
                    }
                }
                if (token.Data.Name == "Integer" ||
                    token.Data.Name == "Double")
                {
                    disturbanceEvent.Efficiency = Convert.ToDouble(token.Value);
                    token = lexer.GetNextToken(NoException);
                }
                else
                {
                    string ex = String.Format(TextImporter.InvalidEfficiencyToken, token.Value);
                    ParseException.Throw(new ParseException(ex, token));
                    return;
                }
                if (token.Data.Name == "Integer")
                {
                    // The integer is cast directly to SortType, with no name lookup.
                    disturbanceEvent.Sort = (SortType)Convert.ToInt32(token.Value);
                    token = lexer.GetNextToken(NoException);
                }
                else
                {
                    string ex = String.Format(TextImporter.InvalidSortTypeToken, token.Value);
                    ParseException.Throw(new ParseException(ex, token));
                    return;
                }
                if (token.Data.Name == "Word")
                {
                    // Target letters are case-sensitive: A is area, P proportion and M
                    // merchantable.
                    switch (token.Value)
                    {
                        case "A": disturbanceEvent.target = TargetType.Area; break;
                        case "P": disturbanceEvent.target = TargetType.Proportion; break;
                        case "M": disturbanceEvent.target = TargetType.Merchantable; break;
                        default:
                            {
                                string ex = String.Format(TextImporter.InvalidTargetTypeToken, token.Value);
                                ParseException.Throw(new ParseException(ex, token));
                                return;
                            }
                    }
                    token = lexer.GetNextToken(NoException);
                }
                else 
                {
                    string ex = String.Format(TextImporter.InvalidTargetTypeToken, token.Value);
                    ParseException.Throw(new ParseException(ex, token));
                    return;
                }
                if (token.Data.Name == "Integer" ||
                    token.Data.Name == "Double")
                {
                    disturbanceEvent.TargetSum = Convert.ToDouble(token.Value);
                    token = lexer.GetNextToken(NoException);
                }
                else
                {
                    string ex = String.Format(TextImporter.InvalidTargetSumToken, token.Value);
                    ParseException.Throw(new ParseException(ex, token));
                    return;
                }
                // The disturbance type must be a Word listed in DisturbanceTypeLookup and is
                // stored as that name.
                if (token.Data.Name == "Word" && DisturbanceTypeLookup.Contains(token.Value))
                {

                    disturbanceEvent.DisturbanceType = token.Value;
                    token = lexer.GetNextToken(NoException);
                }
                else
                {
                    string ex = String.Format(TextImporter.InvalidDisturbanceTypeToken, token.Value);
                    ParseException.Throw(new ParseException(ex, token));
                    return;
                }
                if (token.Data.Name == "Integer")
                {
                    disturbanceEvent.DisturbanceYear = Convert.ToInt32(token.Value);
                    token = lexer.GetNextToken(NoException);
                }
                else 
                {
                    string ex = String.Format(TextImporter.InvalidYearToken, token.Value);
                    ParseException.Throw(new ParseException(ex, token));
                    return;
                }
                // After the year, a line break ends the record, or an Integer is read as the
                // spatial reference. Any other token, such as EOF on a last line with no line
                // break, is left in place; the event is still added and the loop test sees that
                // token.
                if (token.Data.Name == "CR" ||
                    token.Data.Name == "LF" ||
                    token.Data.Name == "CRLF")
                {
                    token = lexer.GetNextToken(true);
                }
                else if (token.Data.Name == "Integer")
                {
                    disturbanceEvent.SpatialReference = Convert.ToInt32(token.Value);
                    token = lexer.GetNextToken(true);
                }
                DisturbanceEvents.Add(disturbanceEvent);
            }
        }
    }
}
