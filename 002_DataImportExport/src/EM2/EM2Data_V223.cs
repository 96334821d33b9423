/*
 * Variant of EM2Data that reads and writes the 2.2.3 prefix.
 */
namespace DataImportExport.EM2
{
    class EM2Data_V223 : EM2Data
    {
        protected override string Prefix
        {
            get
            {
                return "EMBDD2.2.3.100";
            }
        }
    }
}
