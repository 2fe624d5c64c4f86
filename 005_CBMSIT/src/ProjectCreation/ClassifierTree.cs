/*
 * Stores comma-separated classifier sets, in which "?" acts as a wildcard, and returns the stored
 * sets that fit a query set, most specific first. Add builds a trie keyed by one token per level
 * and marks the node of the last token with the full set string. getMatches walks that trie for a
 * query: a query "?" enters every child, and any other token follows both the exact child and a
 * stored "?" child. A second index, for sets with one specific value, is used only when
 * UseSingleValues is true. GetMatches sorts the results with ClassifierSetComparison, and
 * GetBestMatch takes the first of them.
 */
using System;
using System.Collections.Generic;

namespace CBMSIT.ProjectCreation
{
    public class ClassifierTree
    {
        /// <summary>
        /// Switches Add and GetMatches to the single-value index in addition to the trie.
        /// </summary>
        private bool UseSingleValues = false;
        public ClassifierTree()
        {
        }
        /// <summary>
        /// Returns true when exactly one token is not "?", and gives that token's position and
        /// value. For example, "?,b,?" has 3 tokens and 2 "?", so it returns index 1 and value "b".
        /// Because empty entries are dropped, ",,b" counts as the single token "b" at index 0. A
        /// set of only "?" gives a count one too high, so it returns false.
        /// </summary>
        public bool IsSingleClassifierValue(string set, out int ClassifierIndex, out string ClassifierValue)
        {
            ClassifierIndex = 0;
            ClassifierValue = "";
            int GeneralCount = 0;
            int SpecificIndex = 0;
            int i = 0;
            foreach (string part in set.Split(new string[] { "," },
                StringSplitOptions.RemoveEmptyEntries))
            {
                if (part == "?")
                {
                    GeneralCount++;
                }
                else
                {
                    SpecificIndex = i;
                }
                i++;
            }
            if (GeneralCount == set.Split(new string[] { "," }, StringSplitOptions.RemoveEmptyEntries).Length - 1)
            {
                ClassifierIndex = SpecificIndex;
                ClassifierValue = set.Split(new string[] { "," }, StringSplitOptions.RemoveEmptyEntries)[SpecificIndex];
                    return true;
            }
            return false;
        }

        public void Add(string Classifierset)
        {
            string classifierval = null;
            int index = 0;
            if (UseSingleValues && IsSingleClassifierValue(Classifierset, out index, out classifierval))
            {
                if (!SingleClassifierValueSets.ContainsKey(index))
                {
                    SingleClassifierValueSets.Add(index, new Dictionary<string, string>());
                    SingleClassifierValueSets[index].Add(classifierval, Classifierset);
                }
                else
                {
                    // Only the first set seen for a given value at a given position is kept; later
                    // sets with the same value are ignored.
                    if (!SingleClassifierValueSets[index].ContainsKey(classifierval))
                    {
                        SingleClassifierValueSets[index].Add(classifierval, Classifierset);
                    }
                }
            }
            else
            {

                ClassifierTreeNode currentNode = Root;
                string[] ClassifierValues = Classifierset.Split(new string[] { "," }, StringSplitOptions.RemoveEmptyEntries);
                // The last token's node is where the full set string is recorded.
                int leafIndex = ClassifierValues.Length - 1;
                int i = 0;
                foreach (string classifier in ClassifierValues)
                {
                    // Existing nodes are reused, so sets that share leading tokens share a path.
                    // TerminalValue is set only on a newly created last node. When that node
                    // already exists, as for a duplicate or for a set that is a prefix of one
                    // added earlier, it keeps the TerminalValue it had.
                    if (!currentNode.Children.ContainsKey(classifier))
                    {
                        ClassifierTreeNode Child = new ClassifierTreeNode()
                        {
                            ClassifierValue = classifier,
                        };
                        if (i == leafIndex)
                        {
                            Child.TerminalValue = Classifierset;

                        }

                        currentNode.Children.Add(Child.ClassifierValue, Child);
                        currentNode = Child;
                    }
                    else
                    {
                        currentNode = currentNode.Children[classifier];
                    }
                    i++;
                }
            }
        }

        /// <summary>
        /// Collects every match first and then yields them, so the whole tree walk finishes before
        /// the first result comes out.
        /// </summary>
        IEnumerable<string> GetMatchesFromTree(string ClassifierSet)
        {
            ClassifierTreeNode Node = Root;

            string[] ClassifierSetTokens = ClassifierSet.Split(new string[] { "," }, StringSplitOptions.RemoveEmptyEntries);
            List<string> matches = new List<string>();

            getMatches(ClassifierSetTokens, Root, 0, matches);

            foreach (string match in matches)
            {
                yield return match;
            }
        }

        /// <summary>
        /// Recurses one token per level. When Depth reaches the query's token count, that node's
        /// TerminalValue is recorded. For example, with "a,b" and "?,b" stored, the query "a,b"
        /// reaches both through the "a" and "?" children of the root, and the query "?,b" also
        /// reaches both.
        /// </summary>
        void getMatches(string[] ClassifierSetTokens, ClassifierTreeNode node, int Depth, List<string> Matches)
        {
            if (Depth == ClassifierSetTokens.Length)
            {
                Matches.Add(node.TerminalValue);
                return;
            }
            string matchToken = ClassifierSetTokens[Depth];

            if (matchToken == "?")
            {
                foreach (ClassifierTreeNode child in node.Children.Values)
                {
                    getMatches(ClassifierSetTokens, child, Depth + 1, Matches);
                }
            }
            else
            {
                
                if (node.Children.ContainsKey(matchToken) )
                {
                    getMatches(ClassifierSetTokens, node.Children[matchToken], Depth + 1, Matches);
                }

                // A stored "?" also matches any specific query token, so it is followed as well.
                // Because "?" is never the same key as matchToken on this branch, no node is
                // visited twice.
                if (node.Children.ContainsKey("?"))
                {
                    getMatches(ClassifierSetTokens, node.Children["?"], Depth + 1, Matches);
                }
            }
        }

        /// <summary>
        /// For each query position that has single-value sets, a "?" yields every set held at that
        /// position, and any other token yields only the set for that exact value.
        /// </summary>
        IEnumerable<string> GetSingleMatches(string ClassifierSet)
        {
            string[] tokens = ClassifierSet.Split(new string[] { "," }, StringSplitOptions.RemoveEmptyEntries);
            for (int i = 0; i < tokens.Length; i++)
            {
                if (SingleClassifierValueSets.ContainsKey(i))
                {
                    if (tokens[i] == "?")
                    {
                        foreach (string set in SingleClassifierValueSets[i].Values)
                        {
                            yield return set;
                        }
                    }
                    else
                    {
                        if (SingleClassifierValueSets[i].ContainsKey(tokens[i]))
                        {
                            yield return SingleClassifierValueSets[i][tokens[i]];
                        }
                     
                    }
                }
            }
        }

        public IEnumerable<string> GetMatches(string ClassifierSet)
        {
            List<string> matches = new List<string>();
            // The sort puts the most specific sets first, which GetBestMatch relies on.
            System.Comparison<string> classifierSetMatchSort = new Comparison<string>(ClassifierSetComparison);
            if (UseSingleValues)
            {
                matches.AddRange(GetMatchesFromTree(ClassifierSet));
                matches.AddRange(GetSingleMatches(ClassifierSet));
                matches.Sort(classifierSetMatchSort);
                return matches;
            }
            else
            {
                matches.AddRange(GetMatchesFromTree(ClassifierSet));
                matches.Sort(classifierSetMatchSort);
                return matches;
            }
        }

        /// <summary>
        /// Returns the first set in GetMatches' sorted order, or null when nothing matches.
        /// </summary>
        public string GetBestMatch(string ClassifierSet)
        {
            foreach (string match in GetMatches(ClassifierSet))
            {
                return match;
            }
            return null;
        }

        public class ClassifierTreeNode
        {
            public string ClassifierValue;
            

            
 
            /// <summary>
            /// The full original set string, held on the node of its last token.
            /// </summary>
            public string TerminalValue;
            public override string ToString()
            {
                return ClassifierValue;
            }
            public Dictionary<string, ClassifierTreeNode> Children = new Dictionary<string, ClassifierTreeNode>();
        }
        ClassifierTreeNode Root = new ClassifierTreeNode();
        Dictionary<int, Dictionary<string, string>> SingleClassifierValueSets = new Dictionary<int, Dictionary<string,string>>();

        /// <summary>
        /// Sorts the set with more non-"?" tokens first. On a tie, the first position where exactly
        /// one of the two sets is "?" decides, and the specific one wins. For example, "a,?" and
        /// "?,b" both score 1, but at position 0 the left set is specific, so "a,?" comes first.
        /// Only left's length is walked, so right must have at least as many tokens.
        /// </summary>
        public static int ClassifierSetComparison(string LeftSet, string RightSet)
        {
            string[] left = LeftSet.Split(new string[] { "," }, StringSplitOptions.RemoveEmptyEntries);
                        string[] right = RightSet.Split(new string[] { "," }, StringSplitOptions.RemoveEmptyEntries);
                        int leftScore = 0;
                        int rightScore = 0;
                        for (int i = 0; i < left.Length; i++)
                        {
                            if (left[i] != "?")
                            {
                                leftScore++;
                            }
                            if (right[i] != "?")
                            {
                                rightScore++;
                            }
                        }
                        if (rightScore != leftScore)
                        {
                            // The arguments are reversed to give descending order: left score 3
                            // and right score 1 give 1.CompareTo(3) = -1, so left sorts first.
                            return rightScore.CompareTo(leftScore);
                        }
                        for (int i = 0; i < left.Length; i++)
                        {
                            if (left[i] == "?" 
                                && right[i] != "?")
                            {
                                return 1;
                            }
                            else if (right[i] == "?" && left[i] != "?")
                            {
                                return -1;
                            }
                        }
                        // When sets have the same shape, a culture-sensitive string comparison
                        // breaks the tie, so the order is still total.
                        int result = LeftSet.CompareTo(RightSet);
                        return result;

        }
    }
}
