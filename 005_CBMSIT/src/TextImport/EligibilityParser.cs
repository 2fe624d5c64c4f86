/*
 * Declares the eligibility parser type in the text import namespace.
 */
namespace CBMSIT.TextImport
{
    public class EligibilityParser
    {
        public void ParseEligibiltyFile()
        {
        }


        private void ParseEligibilty()
        {
        }
    }
}
