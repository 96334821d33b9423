/*
 * Identifies one peg by contract name, subcontract name and peg number, filled from the joined
 * drain query in BackupDataImporter.
 */
namespace DataImportExport.BackupDataImport
{
    /// <summary>
    /// 工程号、分包号、桩号信息
    /// </summary>
    public class ContractPegInfo
    {
        public string ContractName
        {
            get;
            set;
        }

        public string SubcontractName
        {
            get;
            set;
        }

        public string PegNo
        {
            get;
            set;
        }
    }
}
