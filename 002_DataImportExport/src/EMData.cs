/*
 * Defines the backup file layout shared by the EM data classes: one length byte, an ASCII prefix
 * of that length, any bytes a subclass adds, then the BinaryFormatter payload. Subclasses supply
 * the prefix and the object to serialize, and may write and read extra header bytes. Open verifies
 * the prefix before reading anything else and deserializes through a binder that admits only data
 * types. A foreign prefix or unexpected type therefore ends in UnknownFileFormatException,
 * VersionImcompatibleException or SourceBrokenException.
 */
using System;
using System.IO;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.Text;

namespace DataImportExport
{
    abstract class EMData
    {
        protected abstract string Prefix
        {
            get;
        }

        protected abstract object SerialData
        {
            get;
            set;
        }

        protected virtual void DoSpecialSerialize(Stream s)
        {
        }

        protected virtual void DoSpecialDeserialize(Stream s)
        {
        }

        public void Open(string datafile)
        {
            using (FileStream fsread = File.OpenRead(datafile))
            {
                LoadData(fsread);
            }
        }

        public void Save(string datafile)
        {
            using (FileStream fswrite = File.Create(datafile))
            {
                WriteData(fswrite);
            }
        }

        private void WriteData(FileStream writefs)
        {
            byte[] buff = new byte[1];
            buff[0] = (byte)Prefix.Length;
            writefs.WriteByte(buff[0]);
            writefs.Write(Encoding.ASCII.GetBytes(Prefix), 0, Prefix.Length);
            DoSpecialSerialize(writefs);
            BinaryFormatter bf = new BinaryFormatter();
            bf.Serialize(writefs, SerialData);
        }

        private void LoadData(FileStream readfs)
        {
            Verify(readfs);
            // The subclass header sits between prefix and payload, so it is read here, after
            // Verify and before Deserialize, in the same order WriteData wrote it.
            DoSpecialDeserialize(readfs);
            BinaryFormatter bf = new BinaryFormatter();
            bf.Binder = new DataTypeBinder();
            try
            {
                SerialData = bf.Deserialize(readfs);
            }
            catch (System.Runtime.Serialization.SerializationException)
            {
                throw new SourceBrokenException();
            }
        }

        /// <summary>
        /// Lets a data file name only the types a saved contract is made of: this library's
        /// records, the generic lists and dictionaries holding them, plain values and nulls. Any
        /// other type makes the file count as broken before an object of it is built.
        /// </summary>
        private sealed class DataTypeBinder : SerializationBinder
        {
            public override Type BindToType(string assemblyName, string typeName)
            {
                // A name that cannot be resolved gives null and is rejected just like a type
                // outside the allowed set.
                Type type = Type.GetType(typeName + ", " + assemblyName);
                if (type == null || !IsDataType(type))
                {
                    throw new SerializationException(typeName);
                }
                return type;
            }

            private static bool IsDataType(Type type)
            {
                if (type.IsArray)
                {
                    return IsDataType(type.GetElementType());
                }
                // Generic collections from the core library pass only if every type argument does,
                // so Dictionary<string, object> and List<DataPeg> are accepted.
                if (type.Namespace == "System.Collections.Generic" && type.Assembly == typeof(object).Assembly)
                {
                    return Array.TrueForAll(type.GetGenericArguments(), IsDataType);
                }
                // A DBNull is written as mscorlib's UnitySerializationHolder, never under its own name.
                return type.Assembly == typeof(EMData).Assembly || type.IsPrimitive || type == typeof(string) || type == typeof(object)
                    || type == typeof(decimal) || type == typeof(DateTime)
                    || type.FullName == "System.UnitySerializationHolder" && type.Assembly == typeof(object).Assembly;
            }
        }

        private string Verify(FileStream readfs)
        {
            string fprefix = GetPrefix(readfs);
            // A file that is empty or starts with a zero byte gives an empty prefix and counts as
            // an unknown format; an EMBDD prefix of another version counts as incompatible.
            if (!fprefix.StartsWith("EMBDD"))
            {
                throw new UnknownFileFormatException();
            }
            else if (fprefix != Prefix)
            {
                throw new VersionImcompatibleException();
            }
            return fprefix;
        }

        private static string GetPrefix(FileStream readfs)
        {
            // ReadByte returns -1 at end of file, which, like 0, yields an empty string.
            int len = readfs.ReadByte();
            if (len > 0)
            {
                byte[] prefix = new byte[len];
                readfs.Read(prefix, 0, prefix.Length);
                return Encoding.ASCII.GetString(prefix);
            }
            else
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// Reads just the prefix without verifying or deserializing, so a caller can see which
        /// version a file carries.
        /// </summary>
        public static string GetFilePrefix(string datafile)
        {
            string prefix;
            using (FileStream fsread = File.OpenRead(datafile))
            {
                prefix = GetPrefix(fsread);
            }
            return prefix;
        }
    }
}
