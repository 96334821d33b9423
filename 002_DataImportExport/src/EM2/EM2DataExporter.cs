/*
 * Reads one contract and everything beneath it from an open connection into an EM2Data tree.
 * Export issues one SELECT per table per parent row: first the contract and its subcontracts, then
 * each subcontract's pegs. For each peg it reads the single-row tables and its lines with their
 * points, and after the pegs it reads the subcontract's slope pegs. It counts pegs as it goes,
 * reports progress after each peg through the optional handler, and stores the final count as the
 * record count; the connection is used as given and nothing here opens or closes it.
 */
using System;
using System.Data;

namespace DataImportExport.EM2
{
    class EM2DataExporter
    {
        private IDbConnection conn;
        private ImportExportEventHandler eventHandler;

        public ImportExportEventHandler EventHandler
        {
            get { return eventHandler; }
            set { eventHandler = value; }
        }

        public EM2DataExporter(IDbConnection conn)
        {
            this.conn = conn;
        }

        /// <summary>
        /// Returns null when no contract row has this id; EM2ImportExport turns that into
        /// ContractNotExistException.
        /// </summary>
        public EM2Data Export(int contractid)
        {
            EM2Data data = new EM2Data();
            int pegRecCount = 0;
            ImportExportEventArgs args = new ImportExportEventArgs();
            DataTable dt = ExportTable("Select * From Contract Where contractid=" + contractid, "contract");
            if (dt.Rows.Count == 0)
            {
                return null;
            }
            DataContract contract = data.Contract;
            contract.CopyData(dt.Rows[0]);
            // Counted up front with one query so progress can be shown as a fraction from the
            // first peg; two subcontracts with 5 and 7 pegs give 12, and events report 1 through
            // 12.
            int progressTotal = this.ProgressTotal(contractid);
            dt = this.ExportTable("Select * From Subcontract Where contractid=" + contractid, "subcontract");
            // foreach reads dt.Rows once, so reusing dt for the inner queries below does not
            // change which subcontracts are visited.
            foreach (DataRow row in dt.Rows)
            {
                DataSubContract subcontract = new DataSubContract();
                subcontract.CopyData(row);
                contract.SubContracts.Add(subcontract);
                // The unboxing cast needs the column to come back as Int32, as do the pegid and
                // lineno casts below; any other numeric type throws InvalidCastException.
                int subcontractid = (int)row["subcontractid"];
                dt = this.ExportTable("Select * From Peg Where subcontractid=" + subcontractid, "subcontract");
                foreach (DataRow peg in dt.Rows)
                {
                    DataPeg dataPeg = new DataPeg();
                    dataPeg.CopyData(peg);
                    subcontract.Pegs.Add(dataPeg);
                    pegRecCount++;
                    int pegid = (int)peg["pegid"];

                    #region 导出structurelayer表,层位段

                    // Only the first row of each single-row table is kept; extra rows for the same
                    // peg are ignored, and a missing row leaves the part null.
                    dt = this.ExportTable("Select * From StructureLayer Where pegid=" + pegid, "structlayer");
                    if (dt.Rows.Count != 0)
                    {
                        DataStructureLayer structureLayer = new DataStructureLayer();
                        structureLayer.CopyData(dt.Rows[0]);
                        dataPeg.StructureLayer = structureLayer;
                    }
                    #endregion

                    #region 导出catchwater表,截水沟

                    dt = this.ExportTable("Select * From Catchwater Where pegid=" + pegid, "catchwater");
                    if (dt.Rows.Count != 0)
                    {
                        DataCatchWater catchwater = new DataCatchWater();
                        catchwater.CopyData(dt.Rows[0]);
                        dataPeg.CatchWater = catchwater;
                    }
                    #endregion

                    #region 导出drain表,排水沟

                    dt = this.ExportTable("Select * From Drain Where pegid=" + pegid, "drain");
                    if (dt.Rows.Count != 0)
                    {
                        DataDrain drain = new DataDrain();
                        drain.CopyData(dt.Rows[0]);
                        dataPeg.Drain = drain;
                    }
                    #endregion

                    #region 导出twosurface表,双面尺

                    dt = this.ExportTable("Select * From Twosurface Where pegid=" + pegid, "twosurface");
                    if (dt.Rows.Count != 0)
                    {
                        DataTwoSurface twoSurface = new DataTwoSurface();
                        twoSurface.CopyData(dt.Rows[0]);
                        dataPeg.TwoSurface = twoSurface;
                    }
                    #endregion

                    #region 导出sideslope表,边坡
                    dt = this.ExportTable("Select * From Sideslope Where pegid=" + pegid, "sideslope");
                    if (dt.Rows.Count != 0)
                    {
                        DataSideSlope sideslope = new DataSideSlope();
                        sideslope.CopyData(dt.Rows[0]);
                        dataPeg.SideSlope = sideslope;
                    }
                    #endregion

                    #region 导出keepoutwall表,隔离栅
                    dt = this.ExportTable("Select * From Keepoutwall Where pegid=" + pegid, "keepoutwall");
                    if (dt.Rows.Count != 0)
                    {
                        DataKeepOutWall keepoutwall = new DataKeepOutWall();
                        keepoutwall.CopyData(dt.Rows[0]);
                        dataPeg.KeepOutWall = keepoutwall;
                    }
                    #endregion

                    #region 导出sidechimb表,路拱
                    dt = this.ExportTable("Select * From Sidechimb Where pegid=" + pegid, "sidechimb");
                    if (dt.Rows.Count != 0)
                    {
                        DataSideChimb Sidechimb = new DataSideChimb();
                        Sidechimb.CopyData(dt.Rows[0]);
                        dataPeg.SideChimb = Sidechimb;
                    }
                    #endregion

                    #region 导出line表,line

                    dt = this.ExportTable("Select * From Line Where pegid=" + pegid, "line");
                    // The point query below reassigns dt inside this loop, but the loop keeps
                    // enumerating the line table it started with.
                    foreach (DataRow lineRow in dt.Rows)
                    {
                        DataLine line = new DataLine();
                        line.CopyData(lineRow);
                        dataPeg.Lines.Add(line);
                        int lineno = (int)lineRow["lineno"];
                        // Points are matched on peg and line number together.
                        dt = this.ExportTable("Select * From Point Where pegid=" + pegid + " and lineno=" + lineno, "point");
                        foreach (DataRow pointRow in dt.Rows)
                        {
                            DataPoint point = new DataPoint();
                            point.CopyData(pointRow);
                            line.Points.Add(point);
                        }
                    }
                    #endregion

                    // Called once per peg, after all its parts are read; a Break from the handler
                    // throws here and abandons the whole export.
                    this.NotifyProgress(progressTotal, pegRecCount, args);
                }

                #region 导出slopepeg表边坡坡率
                // Slope pegs are read once per subcontract, after its pegs, and do not count
                // toward progress or the record count.
                dt = this.ExportTable("Select * From Slopepeg Where subcontractid=" + subcontractid, "subcontract");
                foreach (DataRow row2 in dt.Rows)
                {
                    DataSlopePeg slopePeg = new DataSlopePeg();
                    slopePeg.CopyData(row2);
                    subcontract.SlopePegs.Add(slopePeg);
                }
                #endregion

            }
            // Only pegs are counted; EM2Data writes this number into the file header.
            data.RecordCount = pegRecCount;
            return data;
        }

        /// <summary>
        /// The same args object is reused for every call and Tag is reset to Progress each time, so
        /// a handler must set Break during this call to stop; UserBreakException then propagates
        /// out of Export.
        /// </summary>
        private void NotifyProgress(int progressTotal, int progressCurrent, ImportExportEventArgs args)
        {
            // With no handler attached, progress is not reported and the export cannot be
            // cancelled.
            if (eventHandler != null)
            {
                args.Tag = EventTag.Progress;
                args.ProgressTotal = progressTotal;
                args.ProgressCurrent = progressCurrent;
                eventHandler(this, args);
                if (args.Tag == EventTag.Break)
                {
                    throw new UserBreakException();
                }
            }
        }

        /// <summary>
        /// Runs the query and loads all rows into a new table named after the source table; the
        /// reader is disposed even if loading fails.
        /// </summary>
        private DataTable ExportTable(string selectCmd, string tableName)
        {
            DataTable dt = new DataTable(tableName);
            IDbCommand cmd = conn.CreateCommand();
            cmd.CommandType = CommandType.Text;
            cmd.CommandText = selectCmd;
            IDataReader dr = cmd.ExecuteReader();
            using (dr)
            {
                dt.Load(dr);
            }
            return dt;
        }


        /// <summary>
        /// 计算一个工程中所有分包的所有桩的数量
        /// </summary>
        /// <param name="contractid"></param>
        /// <returns></returns>
        private int ProgressTotal(int contractid)
        {
            // Counts pegs across all subcontracts of the contract with a join; the cast requires
            // the provider to return the count as Int32.
            IDbCommand cmd = conn.CreateCommand();
            cmd.CommandType = CommandType.Text;
            cmd.CommandText = "Select Count(*) From Subcontract,Peg Where Subcontract.subcontractid=Peg.subcontractid and Subcontract.contractid=" + contractid;

            return (int)cmd.ExecuteScalar();
        }


    }
}
