/*
 * Raised when a file's prefix does not start with EMBDD; EM2ImportExport reports it as
 * SourceBrokenException.
 */
using System;

namespace DataImportExport
{
    class UnknownFileFormatException : Exception
    {
    }
}
