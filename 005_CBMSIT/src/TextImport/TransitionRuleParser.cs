/*
 * Parses a transition rule file into TransitionRule objects, checking each field against lookups
 * handed in by the caller: classifier value sets indexed by classifier position, age class names
 * and disturbance type names. After the constructor opens the file, ParseTransitionRuleFile looks
 * at the first token to decide whether one leading token must be skipped, then
 * ParseTransitionRules reads rules until EOF. A rule is a fixed sequence of tokens: source
 * classifiers, a using-age-class flag, four age values, a disturbance type, target classifiers,
 * regeneration delay, reset age, percent and an optional spatial reference. A rule is added only
 * once every field is read. The first bad token reports a ParseException and ends parsing, leaving
 * earlier rules in Transitions.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using CBMSIT.UserData;
using CBMSIT.Controllers;

namespace CBMSIT.TextImport
{
    public class TransitionRuleParser
    {
        Lexer lexer;
        /// <summary>
        /// ClassifierSets[i] holds the allowed values for classifier i + 1. NumberOfClassifiers
        /// must not exceed its length, since both classifier loops index it by position.
        /// </summary>
        HashSet<string>[] ClassifierSets;
        Dictionary<string, AgeClass> AgeClassLookup;
        HashSet<string> DisturbanceTypeLookup;
        int NumberOfClassifiers;

        public List<TransitionRule> Transitions = new List<TransitionRule>();

        public TransitionRuleParser(string Path, int NumberOfClassifiers, HashSet<string>[] ClassifierSets, Dictionary<string, AgeClass> AgeClassLookup, HashSet<string> DisturbanceTypeLookup)
        {
            this.NumberOfClassifiers = NumberOfClassifiers;
            this.ClassifierSets = ClassifierSets;
            this.AgeClassLookup = AgeClassLookup;
            this.DisturbanceTypeLookup = DisturbanceTypeLookup;

            lexer = new Lexer(new ReadAheadStream(File.OpenRead(Path)));
        }

        public void ParseTransitionRuleFile()
        {

            Token current = lexer.GetCurrent();
            // Apart from a single leading line break or comment token, every accepted start token
            // is left in place for ParseTransitionRules to read as the first source classifier. A
            // file starting with EOF yields no rules.
            switch (current.Data.Name)
            {
                case "LF":
                case "CR":
                case "CRLF":
                case "CommentLine":
                    //skip initial column names, and proceed to rules
                    lexer.GetNextToken(true);
                    ParseTransitionRules();
                    break;
                case "Word":
                    ParseTransitionRules();
                    break;
                case "ClassifierStart": //no columns, start of classifiers
                case "ClassifierEnd": //no columns, end of classifiers
                case "BlockContents": //no columns, classifier rows
                case "Integer":
                case "Double":
                case "Quote":
                    //no column names, straight on to the rules
                    ParseTransitionRules();
                    break;
                case "EOF":
                    break;
                default:
                    ParseException.Throw(new ParseException(TextImporter.UnexpectedItemInFile, current));
                    break;

            }
        }

        private void ParseTransitionRules()
        {

            bool IsMatchClassifier = false;//not used, just a parameter

            Token current = lexer.GetCurrent();
            while (current.Data.Name != "EOF")
            {
                // Each pass of the while loop consumes exactly one rule. Source and target
                // classifier values are keyed by 1-based classifier number.
                TransitionRule tr = new TransitionRule();

                //match classifier values - including wild card
                for (int i = 0; i < NumberOfClassifiers; i++)
                {
                    switch (current.Data.Name)
                    {
                        case "Word":
                        case "Integer":
                        case "Double":
                            // The wildcard ? is checked before the set, so it is valid for every
                            // classifier even when absent from that classifier's set. The continue
                            // moves the for loop on to the next classifier.
                            if (current.Value == "?")
                            {
                                tr.SourceClassifierValues.Add(i + 1, current.Value); //wild card match
                                current = lexer.GetNextToken(IsMatchClassifier);
                                continue;
                            }
                            else if (ClassifierSets[i].Contains(current.Value))
                            {
                                tr.SourceClassifierValues.Add(i + 1, current.Value);
                                current = lexer.GetNextToken(IsMatchClassifier);
                                continue;
                            }
                            else
                            {
                                ParseException.Throw(new ParseException(TextImporter.InvalidClassifierValue, current));
                                return;

                            }
                        default:
                            ParseException.Throw(new ParseException(TextImporter.InvalidClassifierValue, current));
                            return;
                    }
                }

                //parse using age classes
                bool M;
                // The flag may be true or false text, which bool.TryParse matches regardless of
                // case. It may also be an Integer, where 0 means false and any other value, such
                // as 2, means true. A Double such as 0.0 fails both tests and is reported.
                if (bool.TryParse(current.Value, out M))
                {
                    tr.UsingAgeClass = M;
                    current = lexer.GetNextToken(IsMatchClassifier);

                }
                else if (current.Data.Name == "Integer")
                {
                    int m = Convert.ToInt32(current.Value);
                    if (m == 0)
                    {
                        tr.UsingAgeClass = false;
                        current = lexer.GetNextToken(IsMatchClassifier);
                    }
                    else
                    {
                        tr.UsingAgeClass = true;
                        current = lexer.GetNextToken(IsMatchClassifier);
                    }
                }
                else
                {
                    ParseException.Throw(new ParseException(TextImporter.InvalidBooleanUsingAgeClassToken, current));
                    return;
                }

                //age classes, either defined or numeric
                if (tr.UsingAgeClass)
                {
                    // Four age class names are resolved to years: positions 0 and 2 take the class
                    // StartYear, and positions 1 and 3 take its EndYear. For example, names AC1
                    // AC3 AC1 AC3, with AC1 starting at 0 and AC3 ending at 60, give ages 0, 60,
                    // 0, 60.
                    for (int i = 0; i < 4; i++)
                    {
                        if ((current.Data.Name == "Word") && AgeClassLookup.ContainsKey(current.Value))
                        {
                            AgeClass ac = AgeClassLookup[current.Value];
                            if (i == 0 || i == 2)
                            {
                                tr.AgeClasses[i] = ac.StartYear;
                            }
                            else
                            {
                                tr.AgeClasses[i] = ac.EndYear;
                            }
                            current = lexer.GetNextToken(IsMatchClassifier);
                        }
                        else
                        {
                            string l = String.Format(TextImporter.InvalidAgeClassIdentifier, current.Value);
                            ParseException.Throw(new ParseException(l, current));
                            return;
                        }
                    }
                }
                else
                {
                    // Without age classes, the four values must be Integer tokens and are stored
                    // as given.
                    for (int i = 0; i < 4; i++)
                    {
                        if (current.Data.Name == "Integer")
                        {
                            tr.AgeClasses[i] = Convert.ToInt32(current.Value);
                            current = lexer.GetNextToken(IsMatchClassifier);
                        }
                        else
                        {
                            string err = String.Format(TextImporter.InvalidAgeToken, current.Value);
                            ParseException.Throw(new ParseException(err, current));
                            return;
                        }
                    }
                }

                //disturbance type
                if ((current.Data.Name == "Word") && (this.DisturbanceTypeLookup.Contains(current.Value)))
                {
                    // Only a Word token present in DisturbanceTypeLookup reaches here. Any other
                    // token, including a numeric one, is reported with its value.
                    tr.DisturbanceType = current.Value;
                    current = lexer.GetNextToken(IsMatchClassifier);
                }
                else
                {
                    string err = String.Format(TextImporter.InvalidDisturbanceTypeToken, current.Value);
                    ParseException.Throw(new ParseException(err, current));
                    return;
                }


                //read target classifier values
                for (int i = 0; i < NumberOfClassifiers; i++)
                {
                    switch (current.Data.Name)
                    {

                        case "Word":
                        case "Integer":
                        case "Double":
                            // Targets use one combined test, so ? is accepted here as well. Unlike
                            // the source loop, an unknown value is reported as undefined, with the
                            // value in the message.
                            if (ClassifierSets[i].Contains(current.Value) || current.Value == "?")
                            {
                                tr.TargetClassifierValues.Add(i + 1, current.Value);
                                current = lexer.GetNextToken(IsMatchClassifier);
                                continue;
                            }
                            else
                            {
                                string err = String.Format(TextImporter.UndefinedClassifierValue, current.Value);
                                ParseException.Throw(new ParseException(err, current));
                                return;
                            }
                        default:
                            ParseException.Throw(new ParseException(TextImporter.InvalidClassifierValue, current));
                            return;
                    }

                }
                //regen delay
                if ((current.Data.Name == "Integer") || (current.Data.Name == "Double"))
                {
                    // Regeneration delay, reset age and percent each accept an Integer or Double
                    // token and are stored as double, so 5 and 5.0 give the same value.
                    tr.RegenDelay = Convert.ToDouble(current.Value);
                    current = lexer.GetNextToken(IsMatchClassifier);
                }
                else
                {
                    string err = String.Format(TextImporter.InvalidRegenDelayToken, current.Value);
                    ParseException.Throw(new ParseException(err, current));
                    return;
                }
                //reset age
                if ((current.Data.Name == "Integer") || (current.Data.Name == "Double"))
                {
                    tr.ResetAge = Convert.ToDouble(current.Value);
                    current = lexer.GetNextToken(IsMatchClassifier);
                }
                else
                {
                    string err = String.Format(TextImporter.InvalidResetAgeToken, current.Value);
                    ParseException.Throw(new ParseException(err, current));
                    return;
                }

                //percent
                if ((current.Data.Name == "Integer") || (current.Data.Name == "Double"))
                {
                    tr.Percent = Convert.ToDouble(current.Value);
                    current = lexer.GetNextToken(IsMatchClassifier);
                }
                else
                {
                    string err = String.Format(TextImporter.InvalidPercentToken, current.Value);
                    ParseException.Throw(new ParseException(err, current));
                    return;
                }

                //optional - Spatial Reference
                if (current.Data.Name == "CR" || current.Data.Name == "LF" || current.Data.Name == "CRLF")
                    current = lexer.GetNextToken(true);
                else if (current.Data.Name == "Integer")
                {
                    // An Integer after percent is taken as the spatial reference, and a line break
                    // after it is consumed. If percent is followed by any token other than a line
                    // break or Integer, nothing is consumed, and that token opens the next rule's
                    // source classifiers.
                    tr.SpatialReference = Convert.ToInt32(current.Value);
                    current = lexer.GetNextToken(IsMatchClassifier);
                    if (current.Data.Name == "CR" || current.Data.Name == "LF" || current.Data.Name == "CRLF")
                        current = lexer.GetNextToken(true);
                }


                // This is reached only after every field has been parsed, so Transitions never
                // holds a partly read rule.
                Transitions.Add(tr);
            }
        }
    }
}
