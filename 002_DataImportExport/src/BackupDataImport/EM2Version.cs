/*
 * Declares a public enum with three version values: V222, V223 and V224.
 */
using System.Data.OleDb;

namespace DataImportExport.BackupDataImport {
    public enum EM2Version {
        V222,
        V223,
        V224
    }
}
