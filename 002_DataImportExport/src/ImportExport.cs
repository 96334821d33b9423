/*
 * Declares the tags that the importer and its handler exchange, and the IDataImportExport
 * interface with Import, Export and a shared event.
 */
using System;
using DataImportExport.EM2;
using System.Data.OleDb;
using DataImportExport.BackupDataImport;

namespace DataImportExport {
    public enum EventTag {
        Progress,
        StopForNaming,
        Retry,
        Break,
    }

    public interface IDataImportExport {
        void Import( ImportParam param );
        void Export( ExportParam param );
        event ImportExportEventHandler ImportExportEvent;
    }

}
