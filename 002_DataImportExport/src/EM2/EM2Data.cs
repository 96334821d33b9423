using System;
using System.IO;
using System.Collections.Generic;
using System.Runtime.Serialization.Formatters.Binary;

[Serializable]
class Record
{
    private Dictionary<string, object> data;
    public Record()
    {
        data = new Dictionary<string, object>();
    }

    /// <summary>
    /// Keys are the table's column names, so a record can be filled only once: a second call adds
    /// existing keys and Dictionary.Add throws ArgumentException. Null database values are stored
    /// as DBNull.Value.
    /// </summary>
    public void CopyData(System.Data.DataRow row)
    {
        foreach (System.Data.DataColumn col in row.Table.Columns)
        {
            data.Add(col.ColumnName, row[col]);
        }
    }

    public Dictionary<string, object> Data
    {
        get
        {
            return data;
        }
    }
}

[Serializable]
class DataContract : Record
{
    private List<DataSubContract> subcontracts;
    public DataContract()
    {
        subcontracts = new List<DataSubContract>();
    }

    public List<DataSubContract> SubContracts
    {
        get
        {
            return subcontracts;
        }
    }
}

[Serializable]
class DataSubContract : Record
{
    private List<DataPeg> pegs;
    private List<DataSlopePeg> slopepegs;

    public DataSubContract()
    {
        pegs = new List<DataPeg>();
        slopepegs = new List<DataSlopePeg>();
    }

    public List<DataPeg> Pegs
    {
        get
        {
            return pegs;
        }
    }

    public List<DataSlopePeg> SlopePegs
    {
        get
        {
            return slopepegs;
        }
    }
}

[Serializable]
class DataPeg : Record
{
    /// <summary>
    /// Each single-row part stays null when the peg has no row in the matching table; readers such
    /// as ResetDrainData check for null before using it.
    /// </summary>
    private DataStructureLayer structureLayer;
    private DataCatchWater catchWater;
    private DataTwoSurface twoSurface;
    private DataDrain drain;
    private DataSideSlope sideSlope;
    private DataSideChimb sideChimb;
    private DataKeepOutWall keepOutWall;
    /// <summary>
    /// Lines start as an empty list and are never null.
    /// </summary>
    private List<DataLine> lines;

    public DataPeg()
    {
        structureLayer = null;
        catchWater = null;
        twoSurface = null;
        drain = null;
        sideSlope = null;
        keepOutWall = null;
        sideChimb = null;
        lines = new List<DataLine>();
    }

    public DataStructureLayer StructureLayer
    {
        get
        {
            return structureLayer;
        }
        set
        {
            structureLayer = value;
        }
    }
    public DataCatchWater CatchWater
    {
        get
        {
            return catchWater;
        }
        set
        {
            catchWater = value;
        }
    }
    public DataTwoSurface TwoSurface
    {
        get
        {
            return twoSurface;
        }
        set
        {
            twoSurface = value;
        }
    }
    public DataDrain Drain
    {
        get
        {
            return drain;
        }
        set
        {
            drain = value;
        }
    }
    public DataSideSlope SideSlope
    {
        get
        {
            return sideSlope;
        }
        set
        {
            sideSlope = value;
        }
    }
    public DataKeepOutWall KeepOutWall
    {
        get
        {
            return keepOutWall;
        }
        set
        {
            keepOutWall = value;
        }
    }
    public DataSideChimb SideChimb
    {
        get
        {
            return sideChimb;
        }
        set
        {
            sideChimb = value;
        }
    }

    public List<DataLine> Lines
    {
        get
        {
            return lines;
        }
    }
}

[Serializable]
class DataSlopePeg : Record
{
}

[Serializable]
class DataStructureLayer : Record
{
}

[Serializable]
class DataCatchWater : Record
{
}

[Serializable]
class DataTwoSurface : Record
{
}

[Serializable]
class DataDrain : Record
{
}

[Serializable]
class DataSideSlope : Record
{
}

[Serializable]
class DataSideChimb : Record
{
}

[Serializable]
class DataKeepOutWall : Record
{
}

[Serializable]
class DataLine : Record
{
    private List<DataPoint> points;

    public DataLine()
    {
        points = new List<DataPoint>();
    }

    public List<DataPoint> Points
    {
        get
        {
            return points;
        }
    }
}

[Serializable]
class DataPoint : Record
{
}

namespace DataImportExport.EM2
{
    class EM2Data : EMData
    {
        private DataContract data;
        /// <summary>
        /// Number of peg records, set by the exporter and carried in the file header; EM2Data does
        /// not compute it from the tree.
        /// </summary>
        private int reccount;

        public EM2Data()
        {
            data = new DataContract();
            reccount = 0;
        }

        public DataContract Contract
        {
            get
            {
                return data;
            }
        }

        public int RecordCount
        {
            get
            {
                return reccount;
            }
            set
            {
                reccount = value;
            }
        }

        protected override string Prefix
        {
            get
            {
                return "EMBDD2.2.4.61";
            }
        }

        protected override object SerialData
        {
            get
            {
                return data;
            }
            set
            {
                data = (DataContract)value;
            }
        }

        /// <summary>
        /// Writes RecordCount little-endian, so 300 (0x12C) becomes bytes 2C 01 00 00. EMData calls
        /// this right after the prefix and before the payload, and DoSpecialDeserialize must read
        /// it back at the same spot.
        /// </summary>
        protected override void DoSpecialSerialize(Stream s)
        {
            byte[] buff = new byte[4]; // 4bytes = 32bits = int size
            for (int i = 0; i < buff.Length; i++)
            {
                buff[i] = (byte)((reccount >> (i * 8)) & 0xff);
            }

            s.Write(buff, 0, buff.Length);
        }

        protected override void DoSpecialDeserialize(Stream s)
        {
            byte[] buff = new byte[4]; // 4bytes= 32bits = int size

            // A short read, such as a file that ends right after the prefix, marks the source as
            // broken.
            int bytesread = s.Read(buff, 0, buff.Length);
            if (bytesread != buff.Length)
            {
                throw new SourceBrokenException();
            }
            // Reassembles the little-endian bytes: 2C 01 00 00 gives 0x100 | 0x2C = 300, and the
            // top byte carries the sign, so negative counts also round-trip.
            reccount = buff[3] << 24 | buff[2] << 16 | buff[1] << 8 | buff[0];
        }
    }
}
