using System;
using System.IO;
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
            DoSpecialDeserialize(readfs);
            BinaryFormatter bf = new BinaryFormatter();
            try
            {
                SerialData = bf.Deserialize(readfs);
            }
            catch (System.Runtime.Serialization.SerializationException)
            {
                throw new SourceBrokenException();
            }
        }

        private string Verify(FileStream readfs)
        {
            string fprefix = GetPrefix(readfs);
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
