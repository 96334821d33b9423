/*
 * Exposes BDD file import and export through IDataImportExport. Import loads a file into a fresh
 * EM2Data and hands it, with the target connection and operator id, to EM2DataImporter. Export
 * builds the tree from a connection with EM2DataExporter and saves it to the destination file.
 * Both forward every progress event from the worker to ImportExportEvent with this object as
 * sender, and translate file-system and format errors into the library's own exceptions.
 */
using System;
using System.IO;

namespace DataImportExport.EM2
{
    public class EM2ImportExport : IDataImportExport
    {
        public event ImportExportEventHandler ImportExportEvent;

        /// <summary>
        /// Holds the tree from the latest Import or Export call; BackupDataImporter reads the
        /// contract from it right after each Import.
        /// </summary>
        private EM2Data data;
        internal EM2Data ProcessedData
        {
            get
            {
                return data;
            }
        }

        #region IDataImportExport Members

        public void Import(ImportParam param)
        {
            try
            {
                data = new EM2Data();
                data.Open(param.Source);
                EM2DataImporter importer = new EM2DataImporter(param.Connection);
                importer.EventHandler += delegate(object sender, ImportExportEventArgs args)
                {
                    if (ImportExportEvent != null)
                    {
                        ImportExportEvent(this, args);
                    }
                };
                importer.Import(data,param.OperatorID);
            }
            catch (FileNotFoundException)
            {
                throw new SourceFileNotFoundException();
            }
            catch (DirectoryNotFoundException)
            {
                throw new SourceFileNotFoundException();
            }
            catch (UnknownFileFormatException)
            {
                throw new SourceBrokenException();
            } 
        }

        public void Export(ExportParam param)
        {
            try
            {
                EM2DataExporter exporter = new EM2DataExporter(param.Connection);
                exporter.EventHandler += delegate(object sender, ImportExportEventArgs args)
                {
                    if (ImportExportEvent != null)
                    {
                        ImportExportEvent(this, args);
                    }
                };
                // ProcessedData is replaced before the null check, so after a missing contract it
                // reads as null.
                data = exporter.Export(param.ContractID);
                if (data == null)
                {
                    throw new ContractNotExistException();
                }
                data.Save(param.DestinationFileName);
            }
            catch (DirectoryNotFoundException)
            {
                throw new InvalidExportFilePathException();
            }
            catch (PathTooLongException)
            {
                throw new InvalidExportFilePathException();
            }
        }

        #endregion
    }
}
