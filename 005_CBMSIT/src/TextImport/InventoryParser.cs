/*
 * Reads a whitespace-tokenized inventory text file into UserData records, checking each field
 * against the lookups supplied to the constructor. The constructor opens the file and builds a
 * Lexer over it. The caller then runs one of the two Parse*File entry points, which skip an
 * optional leading line break or comment and hand off to a record loop. Each loop reads records in
 * a fixed field order until an EOF token, appending finished records to the public lists
 * Inventories or InitializedInventory. On the first bad token, the parser reports a ParseException
 * through ParseException.Throw and returns. Records already added stay in the list, and the partly
 * read record is dropped.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CBMSIT.UserData;

namespace CBMSIT.TextImport
{
    public class InventoryParser
    {
        /// <summary>
        /// Filled only by ParseInventoryFile. Each entry is one record that was ended by a line
        /// break.
        /// </summary>
        public List<CBMSIT.UserData.Inventory> Inventories = new List<UserData.Inventory>();
        /// <summary>
        /// Filled only by ParseInitializedInventoryFile, one entry per complete record.
        /// </summary>
        public List<CBMSIT.UserData.InitializedInventory> InitializedInventory = new List<CBMSIT.UserData.InitializedInventory>();
        /// <summary>
        /// Indexed by zero-based classifier position: ClassifierSets[i] holds the values accepted
        /// for the i-th classifier column. It needs at least NumberOfClassifiers entries.
        /// </summary>
        private HashSet<string>[] ClassifierSets;
        /// <summary>
        /// Maps an age class name to its AgeClass. It is consulted only when a record's
        /// using-age-class field is true.
        /// </summary>
        private Dictionary<string, AgeClass> AgeClassLookup;
        /// <summary>
        /// The set of accepted disturbance type names, used for both the historic and the most
        /// recent disturbance field.
        /// </summary>
        private HashSet<string> DisturbanceTypeLookup;

        private Lexer lexer;
        private int NumberOfClassifiers;
        
        /// <summary>
        /// Opens Path for reading straight away, so a missing file fails here and not at parse
        /// time. The lexer keeps reading from that stream during parsing.
        /// </summary>
        public InventoryParser(string Path, int NumberOfClassifiers, HashSet<string>[] ClassifierSets,
            Dictionary<string,AgeClass> AgeClassLookup, HashSet<string> DisturbanceTypeLookup)
        {
            this.NumberOfClassifiers = NumberOfClassifiers;
            this.ClassifierSets = ClassifierSets;
            this.AgeClassLookup = AgeClassLookup;
            this.DisturbanceTypeLookup = DisturbanceTypeLookup;
            this.lexer = new Lexer(new ReadAheadStream(System.IO.File.OpenRead(Path)));
        }

        /// <summary>
        /// Accepts a line break, a comment line or a Word as the first token. For the first three
        /// it advances one token before parsing records. Any other first token is reported as an
        /// unexpected item.
        /// </summary>
        public void ParseInventoryFile()
        {            
            Token currentToken = lexer.GetCurrent();
            switch (currentToken.Data.Name)
            {
                case "LF":
                case "CR":
                case "CRLF":
                case "CommentLine":
                    lexer.GetNextToken(true);//check for CR or CRLF
                    ParseInventory();
                    break;
                case "Word":
                    ParseInventory();
                    break;
                default:
                    ParseException.Throw(new ParseException(TextImporter.UnexpectedItemInFile, currentToken));
                    break;
            }            
        }


        /// <summary>
        /// Same entry logic as ParseInventoryFile, but Integer and Double are also accepted as a
        /// first token, because the first classifier value may be numeric.
        /// </summary>
        public void ParseInitializedInventoryFile()
        {
            Token currentToken = lexer.GetCurrent();
            switch (currentToken.Data.Name)
            {
                case "LF":
                case "CR":
                case "CRLF":
                case "CommentLine":
                    lexer.GetNextToken(true);//check for CR or CRLF
                    ParseInitializedInventory();
                    break;
                case "Word":
                case "Integer":
                case "Double":
                    ParseInitializedInventory();
                    break;
                default:
                    ParseException.Throw(new ParseException(TextImporter.UnexpectedItemInFile, currentToken));
                    break;
            }    
        }

        /// <summary>
        /// Each GetValueFromToken overload checks the token's kind and converts its text into the
        /// out target. The overload is chosen by the declared type of the target, so the order of
        /// calls in ParseInitializedInventory also decides which token kinds each field accepts. On
        /// a mismatch it reports the token and returns false, and the caller then stops.
        /// </summary>
        private bool GetValueFromToken(Token CurrentToken, out int Value)
        {
            Value = 0;
            if (CurrentToken.Data.Name == "Integer")
            {
                Value = Convert.ToInt32(CurrentToken.Value);
                return true;
            }
            else
            {
                ParseException.Throw(new ParseException(TextImporter.UnexpectedItemInFile, CurrentToken));
                return false;
            }
        }

        /// <summary>
        /// The string overload accepts Word, Double and Integer tokens and keeps the raw text with
        /// no conversion.
        /// </summary>
        private bool GetValueFromToken(Token CurrentToken, out string Value)
        {
            Value = null;
            if (CurrentToken.Data.Name == "Word" 
                || CurrentToken.Data.Name == "Double"
                || CurrentToken.Data.Name == "Integer")
            {
                Value = CurrentToken.Value;
                return true;
            }
            else
            {
                ParseException.Throw(new ParseException(TextImporter.UnexpectedItemInFile, CurrentToken));
                return false;
            }
        }

        /// <summary>
        /// The float overload accepts Integer as well as Double, so a value written as 5 is read as
        /// 5.0.
        /// </summary>
        private bool GetValueFromToken(Token CurrentToken, out float Value)
        {
            Value = 0;
            if (CurrentToken.Data.Name == "Double" || CurrentToken.Data.Name == "Integer")
            {
                Value = Convert.ToSingle(CurrentToken.Value);
                return true;
            }
            else
            {
                ParseException.Throw(new ParseException(TextImporter.UnexpectedItemInFile, CurrentToken));
                return false;
            }
        }

        /// <summary>
        /// Each record is NumberOfClassifiers classifier values, six integer Kyoto flags, then 33
        /// fields from SpatialReference to HWFineRootBiomassCarbon in exactly the order below. With
        /// 3 classifiers, that is 42 tokens per record. No line-break token is checked inside a
        /// record.
        /// </summary>
        private void ParseInitializedInventory()
        {
            bool EofDataMode = false;
            Token currentToken = lexer.GetCurrent();
            while (currentToken.Data.Name != "EOF")
            {
                CBMSIT.UserData.InitializedInventory newInventory = new CBMSIT.UserData.InitializedInventory();
                // Classifier values are keyed from 1, not 0. With two classifiers and tokens "A
                // B", the keys become 1 → "A" and 2 → "B", provided each value is found in its own
                // set.
                for (int i = 0; i < NumberOfClassifiers; i++)
                {
                    string message = "";
                    switch (currentToken.Data.Name)
                    {
                        case "Word":
                        case "Integer":
                        case "Double":
                            //check whether the entered classifier value is valid
                            if (ClassifierSets[i].Contains(currentToken.Value))
                            {
                                newInventory.ClassifierValues.Add(i + 1, currentToken.Value);
                                //skip to next classifier
                                currentToken = lexer.GetNextToken(EofDataMode);
                            }
                            else
                            {
                                // The error for a value outside its classifier set uses the same
                                // message as a wrong kind of token, formatted with the expected
                                // classifier count.
                                message = string.Format(TextImporter.ClassifierValueNumberError, NumberOfClassifiers);
                                ParseException.Throw(new ParseException(message, currentToken));
                                return;
                            }
                            break;
                        default:
                            message = string.Format(TextImporter.ClassifierValueNumberError, NumberOfClassifiers);
                            ParseException.Throw(new ParseException(message, currentToken));
                            return;                           
                    } 
                }

                // Exactly six flags are read. KyotoFlagValue is an int, so only Integer tokens
                // pass here.
                int KyotoFlagValue = 0;
                for (int j = 0; j < 6; j++)
                {
                    KyotoFlagValue = 0;
                    if (!GetValueFromToken(currentToken, out KyotoFlagValue))
                    {
                        return;
                    }
                    newInventory.KyotoFlags.Add(KyotoFlagValue);
                    currentToken = lexer.GetNextToken(EofDataMode);                
                }

                // The out targets are fields of the new record, so each value is written into the
                // record directly. The token only advances after a successful read.
                if(!GetValueFromToken(currentToken, out newInventory.SpatialReference)){
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);                

                if (!GetValueFromToken(currentToken, out newInventory.Age))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.Area))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.CreationDisturbance))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.YearsSinceLUC))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.VFSoilPoolC_AG))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.VFSoilPoolC_BG))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.FSoilPoolC_AG))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.FSoilPoolC_BG))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.MSoilPoolC))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.SSoilPoolC_AG))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.SSoilPoolC_BG))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.StemSnagPoolC_SW))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.BranchSnagPoolC_SW))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.StemSnagPoolC_HW))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.BranchSnagPoolC_HW))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.BlackCPool))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.PSoilPoolC))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.ManagementTypeID))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.MaturityTypeID))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.YearsInState))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.SWMerchantableBiomassCarbon))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.SWFoliageBiomassCarbon))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.SWSubMerchantableBiomassCarbon))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.SWOtherBiomassCarbon))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.SWCoarseRootBiomassCarbon))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.SWFineRootBiomassCarbon))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.HWMerchantableBiomassCarbon))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.HWFoliageBiomassCarbon))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.HWSubMerchantableBiomassCarbon))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.HWOtherBiomassCarbon))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.HWCoarseRootBiomassCarbon))
                {
                    return;
                }
                currentToken = lexer.GetNextToken(EofDataMode);

                if (!GetValueFromToken(currentToken, out newInventory.HWFineRootBiomassCarbon))
                {
                    return;
                }
                // The last field advances with true rather than the false used inside the record,
                // so the loop resumes at the token that begins the next record.
                currentToken = lexer.GetNextToken(true);               

                // A record is added only after all of its fields were read. Any earlier return
                // leaves it out.
                InitializedInventory.Add(newInventory);

            }
        }



        /// <summary>
        /// Each record is the classifier values, then a using-age-class flag, age, area, delay,
        /// UNFCCC land class, historic disturbance and most recent disturbance. An optional integer
        /// spatial reference may follow, and a line break ends the record. Every field check
        /// reports an error and returns on a mismatch.
        /// </summary>
        private void ParseInventory()
        {
            bool EofDataMode = false;
            Token currentToken = lexer.GetCurrent();
            // The loop exits only on an EOF token at a record boundary. An EOF inside a record
            // fails the check for whichever field expected a value there.
            while (currentToken.Data.Name != "EOF")
            {
                CBMSIT.UserData.Inventory newInventory = new CBMSIT.UserData.Inventory();
                //process classifier values, consuming the number specified by NumberOfClassifiers
                for(int i=0;i< NumberOfClassifiers;i++){                    
                    string message = "";
                    switch (currentToken.Data.Name)
                    {
                        case "Word":
                        case "Integer":
                        case "Double":
                            //check whether the entered classifier value is valid
                            if (ClassifierSets[i].Contains(currentToken.Value))
                            {
                                // Keys start at 1, matching the classifier numbering.
                                // ClassifierSets is still indexed from 0.
                                newInventory.ClassifierValues.Add(i + 1, currentToken.Value);
                                //skip to next classifier
                                currentToken = lexer.GetNextToken(EofDataMode);
                            }
                            else
                            {
                                message = string.Format(TextImporter.ClassifierValueNumberError, NumberOfClassifiers);
                                ParseException.Throw(new ParseException(message, currentToken));
                                return;
                            }
                            break;
                        default:
                            message = string.Format(TextImporter.ClassifierValueNumberError, NumberOfClassifiers);
                            ParseException.Throw(new ParseException(message, currentToken));
                            return;                           
                    }                    
                }
                //age class can be a boolean value or an integer value                
                bool UsingAgeClass;
                // The text is lowercased before TryParse, so "TRUE" and "True" are also read as
                // booleans. Values that are not booleans fall through to the integer check.
                if (Boolean.TryParse(currentToken.Value.ToLower(), out UsingAgeClass))
                {
                    newInventory.UsingAgeClass = UsingAgeClass;
                    currentToken = lexer.GetNextToken(EofDataMode);
                }
                else if (currentToken.Data.Name == "Integer")
                {
                    // Any nonzero integer turns age classes on. For example, 0 gives false and
                    // both 1 and 7 give true.
                    int i = Convert.ToInt32(currentToken.Value);
                    if (i == 0)
                    {
                        newInventory.UsingAgeClass = false;
                        currentToken = lexer.GetNextToken(EofDataMode);
                    }
                    else
                    {
                        newInventory.UsingAgeClass = true;
                        currentToken = lexer.GetNextToken(EofDataMode);
                    }
                }
                else
                {
                    ParseException.Throw(new ParseException(TextImporter.InvalidBooleanUsingAgeClassToken, currentToken));                    
                    return;
                }
                //age can be an age class name or an integer
                if (newInventory.UsingAgeClass)
                {
                    // With age classes on, the age field must be a Word that names a key in
                    // AgeClassLookup. The record's Age is set to that class's StartYear, and the
                    // class itself is kept alongside it.
                    if (currentToken.Data.Name == "Word"
                        && this.AgeClassLookup.ContainsKey(currentToken.Value))
                    {
                        AgeClass ageClass = this.AgeClassLookup[currentToken.Value];
                        newInventory.Age = ageClass.StartYear;
                        newInventory.ageClass = ageClass;
                        currentToken = lexer.GetNextToken(EofDataMode);
                    }
                    else
                    {                        
                        string message = string.Format(TextImporter.InvalidAgeClassIdentifier, currentToken.Value);
                        ParseException.Throw(new ParseException(message, currentToken));
                        return;
                    }
                }
                else
                {
                    // With age classes off, the age must be a plain Integer. A Double such as 12.5
                    // is rejected.
                    if (currentToken.Data.Name == "Integer")
                    {
                        newInventory.Age = Convert.ToInt32(currentToken.Value);
                        currentToken = lexer.GetNextToken(EofDataMode);
                    }
                    else
                    {
                        string message = string.Format(TextImporter.InvalidAgeToken, currentToken.Value);
                        ParseException.Throw(new ParseException(message, currentToken));
                        return;
                    }
                }

                // Area is the only field here that accepts both Integer and Double tokens. Both
                // are converted to double.
                if (currentToken.Data.Name == "Integer" || currentToken.Data.Name == "Double")
                {
                    newInventory.Area = Convert.ToDouble(currentToken.Value);
                    currentToken = lexer.GetNextToken(EofDataMode);
                }
                else 
                {
                    string message = string.Format(TextImporter.InvalidAreaToken, currentToken.Value);
                    ParseException.Throw(new ParseException(message, currentToken));
                    return;
                }

                // Delay and the UNFCCC land class that follows it must both be Integer tokens.
                if (currentToken.Data.Name == "Integer")
                {
                    newInventory.Delay = Convert.ToInt32(currentToken.Value);
                    currentToken = lexer.GetNextToken(EofDataMode);
                }
                else
                {
                    string message = string.Format(TextImporter.InvalidDelayToken, currentToken.Value);
                    ParseException.Throw(new ParseException(message, currentToken));
                    return;
                }

                if (currentToken.Data.Name == "Integer")
                {
                    newInventory.UNFCCCLandClass = Convert.ToInt32(currentToken.Value);
                    currentToken = lexer.GetNextToken(EofDataMode);
                }
                else{
                    string message = string.Format(TextImporter.InvalidUNFCCCLandClassToken, currentToken.Value);
                    ParseException.Throw(new ParseException(message, currentToken));
                    return;
                }


                // Both disturbance fields must be Word tokens found in DisturbanceTypeLookup. A
                // numeric token is rejected even if the same text is in the set.
                if (currentToken.Data.Name == "Word"
                    && this.DisturbanceTypeLookup.Contains(currentToken.Value))
                {
                    newInventory.HistoricDisturbance = currentToken.Value;                    
                    currentToken = lexer.GetNextToken(EofDataMode);
                }
                else
                {
                    string message = string.Format(TextImporter.InvalidDisturbanceTypeToken, currentToken.Value);
                    ParseException.Throw(new ParseException(message, currentToken));
                    return;
                }


                if (currentToken.Data.Name == "Word"
                    && this.DisturbanceTypeLookup.Contains(currentToken.Value))
                {
                    newInventory.MostRecentDisturbance = currentToken.Value;                   
                    currentToken = lexer.GetNextToken(EofDataMode);
                }
                else
                {
                    string message = string.Format(TextImporter.InvalidDisturbanceTypeToken, currentToken.Value);
                    ParseException.Throw(new ParseException(message, currentToken));
                    return;
                }

                // A line break directly after the most recent disturbance ends a record that has
                // no spatial reference. Only here is the record added to Inventories.
                if (currentToken.Data.Name == "CR" || currentToken.Data.Name == "LF" || currentToken.Data.Name == "CRLF")
                {
                    currentToken = lexer.GetNextToken(true);//check for CR or CRLF
                    Inventories.Add(newInventory);
                }
                else if (currentToken.Data.Name == "Integer")
                {
                    // When the spatial reference is present, the record is added only if a line
                    // break comes right after it.
                    newInventory.SpatialReference = Convert.ToInt32(currentToken.Value);
                    currentToken = lexer.GetNextToken(EofDataMode);
                    if (currentToken.Data.Name == "CR" || currentToken.Data.Name == "LF" || currentToken.Data.Name == "CRLF")
                    {
                        Inventories.Add(newInventory);
                        currentToken = lexer.GetNextToken(true);//check for CR or CRLF                        
                    }
                }
                else
                {
                    // This message is a literal format string, while every other error in this
                    // method comes from the TextImporter message strings.
                    string message = string.Format("Invalid spatial reference token {0}", currentToken.Value);
                    ParseException.Throw(new ParseException(message, currentToken));
                    return;
                }
            }
        }
    }
}
