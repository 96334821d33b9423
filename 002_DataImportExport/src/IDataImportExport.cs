/*
 * Declares the shared types for import and export: the progress event delegate and its arguments,
 * the parameter objects passed to Import and Export, and the exceptions callers are expected to
 * catch. The parameter objects start with null connections, empty strings and Int32.MinValue for
 * ids, so any number left unset reads as Int32.MinValue.
 */
using System;
using System.Data;

namespace DataImportExport
{
    public delegate void ImportExportEventHandler(object sender, ImportExportEventArgs args);

    /// <summary>
    /// One args object may be reused across events; a handler can change Tag to EventTag.Break to
    /// ask the exporter to stop.
    /// </summary>
    public class ImportExportEventArgs
    {
        public EventTag Tag;
        public int ProgressTotal;
        public int ProgressCurrent;
        public string Name;
    }

    public class ImportParam
    {
        private IDbConnection conn;
        private string source;
        private string destName;
        private int operatorid;

        public ImportParam()
        {
            conn = null;
            source = String.Empty;
            destName = String.Empty;
            // Passed through unchanged to EM2DataImporter.Import; BackupDataImporter never sets
            // it, so it arrives there as Int32.MinValue.
            operatorid = Int32.MinValue;
        }

        public IDbConnection Connection
        {
            get
            {
                return conn;
            }
            set
            {
                conn = value;
            }
        }

        public string Source
        {
            get
            {
                return source;
            }
            set
            {
                source = value;
            }
        }

        public string Destination
        {
            get
            {
                return destName;
            }
            set
            {
                destName = value;
            }
        }

        public int OperatorID
        {
            get
            {
                return operatorid;
            }
            set
            {
                operatorid = value;
            }
        }
    }

    public class ExportParam
    {
        private IDbConnection conn;
        private string destFile;
        private int contractid;

        public ExportParam()
        {
            conn = null;
            destFile = String.Empty;
            // EM2DataExporter puts this number straight into its SQL, so an unset value queries
            // for contract id -2147483648.
            contractid = Int32.MinValue;
        }

        public IDbConnection Connection
        {
            get
            {
                return conn;
            }
            set
            {
                conn = value;
            }
        }

        public string DestinationFileName
        {
            get
            {
                return destFile;
            }
            set
            {
                destFile = value;
            }
        }

        public int ContractID
        {
            get
            {
                return contractid;
            }
            set
            {
                contractid = value;
            }
        }
    }

    #region Exception Classes

    /// <summary>
    /// These exceptions carry no data of their own; callers tell failures apart by type.
    /// </summary>
    public class SourceFileNotFoundException : Exception
    {
    }

    public class SourceBrokenException : Exception
    {
    }

    public class VersionImcompatibleException : Exception
    {
    }

    public class UserBreakException : Exception
    {
    }

    public class ContractNotExistException : Exception
    {
    }

    public class InvalidExportFilePathException : Exception
    {
    }

    #endregion
}
