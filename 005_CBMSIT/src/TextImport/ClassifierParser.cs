/*
 * Reads a classifier text file into a list of Classifier objects, each holding its
 * ClassifierValues. ParseClassifierFile skips line breaks and comment lines and hands each
 * ClassifierStart to ParseClassifier. ParseClassifier reads the quoted classifier name and then
 * lets ParseClassifierValues collect pairs of ID and quoted name until ClassifierEnd. All three
 * methods share the lexer's current token, so each leaves it positioned for its caller.
 */
using System;
using System.Collections.Generic;
using System.IO;
using CBMSIT.UserData;
using CBMSIT.ProjectCreation.Writers;

namespace CBMSIT.TextImport
{
    public class ClassifierParser
    {
        private Lexer lexer;

        ClassifierValue CurrentClassifierValue;
        Classifier CurrentClassifier;
        public List<Classifier> Classifiers = new List<Classifier>();

        /// <summary>
        /// Classifier IDs start at 1. Value IDs are never reset between classifiers, so a first
        /// classifier with three values uses 1 to 3 and the next one starts at 4.
        /// </summary>
        int CurrentClassifierID = 1;
        int CurrentClassifierValueID = 1;

        public ClassifierParser(string Path)
        {
            lexer = new Lexer(new ReadAheadStream(File.OpenRead(Path)));
        }

        public void ParseClassifierFile()
        {
            Token cur = lexer.GetCurrent();
            while (!lexer.EndOfStream)
            {
                switch (cur.Data.Name)
                {
                    case "ClassifierStart":
                        cur = lexer.GetNextToken(true);
                        ParseClassifier();
                        break;
                    case "LF":
                    case "CR":
                    case "CRLF":
                    case "CommentLine":
                        cur = lexer.GetNextToken(true);
                        break;
                    default:
                        // Any other token at the top level is reported through
                        // ParseException.Throw, and parsing returns.
                        ParseException.Throw(new ParseException(TextImporter.UnexpectedItemInFile, cur));
                        return;
                }
                cur = lexer.GetCurrent();
            }
        }

        public void ParseClassifier()
        {
            Token cur = lexer.GetCurrent();
            switch (cur.Data.Name)
            {
                case "Quote":
                    cur = lexer.GetQuotedValue();
                    // The classifier receives its ID minus one as the first argument, so the first
                    // classifier gets 0 and 1.
                    CurrentClassifier = new Classifier(CurrentClassifierID - 1, CurrentClassifierID, cur.Value);
                    CurrentClassifierID++;
                    Classifiers.Add(CurrentClassifier);
                    cur = lexer.GetNextToken(true);
                    ParseClassifierValues();
                    // Advances past the ClassifierEnd token that ParseClassifierValues stopped on.
                    cur = lexer.GetNextToken(true);
                    break;
                default:
                    ParseException.Throw(new ParseException(TextImporter.UnexpectedItemInFile, cur));
                    break;
            }
        }

        public void ParseClassifierValues()
        {
            Token cur = lexer.GetCurrent();
            while (!lexer.EndOfStream)
            {
                switch (cur.Data.Name)
                {
                    case "Integer":
                    case "Double":
                    case "Word":
                        // A value ID may be an integer, a decimal number or a word, and it is kept
                        // as text.
                        string id = cur.Value;
                        cur = lexer.GetNextToken(true);
                        if (cur.Data.Name == "Quote")
                        {
                            cur = lexer.GetQuotedValue();
                            string name = cur.Value;
                            CurrentClassifierValue = new ClassifierValue(CurrentClassifierValueID, id, name);
                            CurrentClassifierValueID++;
                            CurrentClassifier.ClassifierValues.Add(CurrentClassifierValue);
                            if (name.Contains(","))
                            {
                                // Value names that contain a comma are reported as an error.
                                ParseException.Throw(new ParseException("\"" + name + "\" Classifier value names may not contain \",\"", cur));
                            }
                            cur = lexer.GetNextToken(true);
                        }
                        else
                        {
                            ParseException.Throw(new ParseException(TextImporter.ClassifierValueNameError, cur));
                        }
                        break;
                    case "ClassifierEnd":
                        // Returns with the current token still on ClassifierEnd.
                        return;
                    default:
                        ParseException.Throw(new ParseException(TextImporter.UnexpectedItemInFile, cur));
                        break;
                }
            }
            // Running out of input before ClassifierEnd is reported as an unexpected item.
            ParseException.Throw(new ParseException(TextImporter.UnexpectedItemInFile, cur));
        }
    }
}
