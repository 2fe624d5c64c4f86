/*
 * Parses a yield file into Yield objects, one per record read until EOF. The constructor stores
 * the classifier count, the number of yield values per record and the allowed values for each
 * classifier, then opens the file. ParseYieldFile checks the first token, steps over one leading
 * line break or comment token, and hands over to ParseYields. Each record is read purely by count:
 * NumberOfClassifiers classifier values, one species classifier and NumberOfAgeClasses numbers.
 * The first bad token is reported and ends parsing, keeping the yields already read.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using CBMSIT.UserData;

namespace CBMSIT.TextImport
{
    public class YieldParser
    {
        int NumberOfClassifiers;
        int NumberOfAgeClasses;
        HashSet<string>[] ClassifierSets;
        Lexer lexer;

        public List<Yield> Yields = new List<Yield>();

        public YieldParser(string Path, int NumberOfClassifiers, int NumberOfAgeClasses, HashSet<string>[] ClassifierSets)
        {
            this.NumberOfAgeClasses = NumberOfAgeClasses;
            this.NumberOfClassifiers = NumberOfClassifiers;
            this.ClassifierSets = ClassifierSets;
            lexer = new Lexer(new ReadAheadStream(File.OpenRead(Path)));

        }

        public void ParseYieldFile()
        {
            Token current = lexer.GetCurrent();

            // Word, Integer and Double starts, as well as block and quote tokens, are left for
            // ParseYields to read as the first classifier. Only a leading line break or comment
            // token is consumed first.
            switch (current.Data.Name)
            {
                case "LF":
                case "CR":
                case "CRLF":
                case "CommentLine":
                    //Remove column names
                    lexer.GetNextToken(true);
                    ParseYields();
                    break;
                case "Word":
                case "Integer":
                case "Double":
                    //No column names
                    ParseYields();
                    break;
                case "ClassifierStart": //no columns, start of classifiers
                case "ClassifierEnd": //no columns, end of classifiers
                case "BlockContents": //no columns, classifier rows
                case "Quote":
                    //No column names
                    ParseYields();
                    break;
                default:
                    ParseException.Throw(new ParseException(TextImporter.UnexpectedItemInFile, current));
                    break;
            }
        }
        private void ParseYields()
        {
            Token current = lexer.GetCurrent();
            while (current.Data.Name != "EOF")
            {
                Yield y = new Yield();

                // Each classifier value must be ? or a member of ClassifierSets[i], and is stored
                // under its 1-based classifier number. A bad value and a non-value token report
                // the same message, built from NumberOfClassifiers.
                for (int i = 0; i < NumberOfClassifiers; i++)
                {
                    string m = "";
                    switch (current.Data.Name)
                    {
                        
                        case "Word":
                        case "Double":
                        case "Integer":
                            if (current.Value == "?")
                            {
                                y.Classifiers.Add(i + 1, current.Value);
                                current = lexer.GetNextToken(true);
                                continue;
                            }
                            else if (this.ClassifierSets[i].Contains(current.Value))
                            {
                                y.Classifiers.Add(i + 1, current.Value);
                                current = lexer.GetNextToken(true);
                                continue;
                            }
                            else
                            {
                                m = String.Format(TextImporter.ClassifierValueNumberError, NumberOfClassifiers);
                                ParseException.Throw(new ParseException(m, current));
                                return;
                            }
                        default:
                            m = String.Format(TextImporter.ClassifierValueNumberError, NumberOfClassifiers);
                            ParseException.Throw(new ParseException(m, current));
                            return;
                            
                    }

                }

                //Species Classifier is always the last classifer in the Classifier set list
                //It can be a name that has to be looked up, not necessarily a number.
                if ((current.Data.Name == "Word") || (current.Data.Name == "Double")  || (current.Data.Name == "Integer"))
                {
                    // Unlike the other classifiers, this value is not checked against any set
                    // here; any Word, Double or Integer is kept as text.
                    y.SpeciesClassifier = current.Value;
                    current = lexer.GetNextToken(true);
                }
                else
                {
                    ParseException.Throw(new ParseException(TextImporter.InvalidClassifierValue, current));
                    return;
                }

                // For example, with two classifiers and three age classes, the tokens a b sp 0
                // 10.5 20 give Classifiers {1: a, 2: b}, SpeciesClassifier sp and YieldCurve [0,
                // 10.5, 20].
                for (int i = 0; i < NumberOfAgeClasses; i++)
                {
                    if ((current.Data.Name == "Integer") || (current.Data.Name == "Double"))
                    {
                        y.YieldCurve.Add(Convert.ToDouble(current.Value));
                        current = lexer.GetNextToken(true);
                    }
                    else
                    {
                        string err = String.Format(TextImporter.YieldValueNumberError, NumberOfAgeClasses);
                        ParseException.Throw(new ParseException(err, current));
                        return;
                    }
                }

                // No line-break token is tested between records. The next Yield starts with
                // whatever token GetNextToken(true) returned after the last yield value.
                Yields.Add(y);
            }
        }
    }
}
