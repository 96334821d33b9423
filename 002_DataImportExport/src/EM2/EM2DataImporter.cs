/*
 * Writes an in-memory contract tree into a database through one connection and one reused command,
 * inside a TransactionBlock whose Commit is called only after every insert has run. Import first
 * lets the event handler resolve a clashing contract name. It then inserts the contract,
 * subcontracts, pegs with their optional parts, lines, points and slope pegs from the top down. It
 * reads each parent's new identity with Select @@Identity and writes it into the children's
 * dictionaries as their key. GetInsertFields turns each dictionary into the column and value lists
 * of an Insert statement, and NotifyProgress reports each finished peg through the same args
 * object.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Data;

namespace DataImportExport.EM2 {
    class EM2DataImporter {
        private IDbConnection conn;
        /// <summary>
        /// Null by default, and while null the contract name check is skipped and no progress is
        /// reported.
        /// </summary>
        private ImportExportEventHandler eventHandler;

        public EM2DataImporter( IDbConnection conn ) {
            this.conn = conn;
            this.eventHandler = null;
        }

        public ImportExportEventHandler EventHandler {
            get { return this.eventHandler; }
            set { this.eventHandler = value; }
        }

        /// <summary>
        /// An operatorid of int.MinValue means no Conmanager or Subconmanager rows are written.
        /// Import changes the passed data by writing the new ids, and possibly a new contract name,
        /// into its dictionaries.
        /// </summary>
        public void Import( EM2Data data, int operatorid ) {
            // One args object is shared by the name check and every progress call, so each call
            // overwrites Tag, Name and the progress fields.
            ImportExportEventArgs args = new ImportExportEventArgs();
            int progress = 0;

            // Runs before the transaction opens, so a rename chosen by the handler is stored in
            // data even if the import later fails.
            CheckContractName( data, args );
            NotifyProgress( data.RecordCount, progress, args );

            // One command object serves every statement below, and each step replaces its
            // CommandText.
            IDbCommand cmd = conn.CreateCommand();
            cmd.CommandType = CommandType.Text;

            using( TransactionBlock trans = new TransactionBlock( conn ) ) {
                //Import Contract
                string fields = GetInsertFields( data.Contract.Data, "contractid" );
                cmd.CommandText = string.Format( "Insert Into Contract {0}", fields );
                cmd.ExecuteNonQuery();

                // Must run directly after the Insert it belongs to, because @@Identity reports the
                // last identity generated on the connection. The cast needs the scalar to come
                // back as a boxed Int32, or it throws InvalidCastException.
                cmd.CommandText = "Select @@Identity";
                int contractid = (int)cmd.ExecuteScalar();
                // Stores the generated id back into the contract dictionary for the caller.
                data.Contract.Data["contractid"] = contractid;

                if( operatorid != int.MinValue ) {
                    cmd.CommandText = "Insert Into Conmanager (operatorid,contractid) Values(" + operatorid + "," + contractid + ")";
                    cmd.ExecuteNonQuery();
                }

                foreach( DataSubContract sub in data.Contract.SubContracts ) {
                    //Import SubContract
                    sub.Data["contractid"] = contractid;
                    fields = GetInsertFields( sub.Data, "subcontractid" );
                    cmd.CommandText = string.Format( "Insert Into Subcontract {0}", fields );
                    cmd.ExecuteNonQuery();

                    cmd.CommandText = "Select @@Identity";
                    // The id is read before the Subconmanager insert, so it refers to the
                    // Subcontract row just written.
                    int subcontractid = (int)cmd.ExecuteScalar();

                    if( operatorid != int.MinValue ) {
                        cmd.CommandText = "Insert Into Subconmanager (operatorid,subcontractid) Values(" + operatorid + "," + subcontractid + ")";
                        cmd.ExecuteNonQuery();
                    }

                    foreach( DataPeg peg in sub.Pegs ) {
                        //Import Peg
                        peg.Data["subcontractid"] = subcontractid;
                        fields = GetInsertFields( peg.Data, "pegid" );
                        cmd.CommandText = string.Format( "Insert Into Peg {0}", fields );
                        cmd.ExecuteNonQuery();

                        cmd.CommandText = "Select @@Identity";
                        // This id becomes the pegid of every optional part, line and point of the
                        // peg.
                        int pegid = (int)cmd.ExecuteScalar();

                        //Import StructureLayer

                        if( peg.StructureLayer != null ) {
                            peg.StructureLayer.Data["pegid"] = pegid;
                            // No column is excluded for the part rows, so any id key in their
                            // dictionaries is inserted as given.
                            fields = GetInsertFields( peg.StructureLayer.Data );
                            cmd.CommandText = string.Format( "Insert Into Structurelayer {0}", fields );
                            cmd.ExecuteNonQuery();
                        }

                        //Import CathWater
                        if( peg.CatchWater != null ) {
                            peg.CatchWater.Data["pegid"] = pegid;
                            fields = GetInsertFields( peg.CatchWater.Data );
                            cmd.CommandText = string.Format( "Insert Into Catchwater {0}", fields );
                            cmd.ExecuteNonQuery();
                        }

                        //Import Drain
                        if( peg.Drain != null ) {
                            peg.Drain.Data["pegid"] = pegid;
                            fields = GetInsertFields( peg.Drain.Data );
                            cmd.CommandText = string.Format( "Insert Into Drain {0}", fields );
                            cmd.ExecuteNonQuery();
                        }

                        //Import KeepOutWall
                        if( peg.KeepOutWall != null ) {
                            peg.KeepOutWall.Data["pegid"] = pegid;
                            fields = GetInsertFields( peg.KeepOutWall.Data );
                            cmd.CommandText = string.Format( "Insert Into KeepOutWall {0}", fields );
                            cmd.ExecuteNonQuery();
                        }

                        //Import SideChimb
                        if( peg.SideChimb != null ) {
                            peg.SideChimb.Data["pegid"] = pegid;
                            fields = GetInsertFields( peg.SideChimb.Data );
                            cmd.CommandText = string.Format( "Insert Into SideChimb {0}", fields );
                            cmd.ExecuteNonQuery();
                        }

                        //Import SideSlope
                        if( peg.SideSlope != null ) {
                            peg.SideSlope.Data["pegid"] = pegid;
                            fields = GetInsertFields( peg.SideSlope.Data );
                            cmd.CommandText = string.Format( "Insert Into SideSlope {0}", fields );
                            cmd.ExecuteNonQuery();
                        }

                        //Import TwoSurface
                        if( peg.TwoSurface != null ) {
                            peg.TwoSurface.Data["pegid"] = pegid;
                            fields = GetInsertFields( peg.TwoSurface.Data );
                            cmd.CommandText = string.Format( "Insert Into TwoSurface {0}", fields );
                            cmd.ExecuteNonQuery();
                        }

                        // No identity is read for a line, so its points are tied to the peg
                        // through pegid only.
                        foreach( DataLine line in peg.Lines ) {
                            //Import Line
                            line.Data["pegid"] = pegid;
                            fields = GetInsertFields( line.Data );
                            cmd.CommandText = string.Format( "Insert Into Line {0}", fields );
                            cmd.ExecuteNonQuery();

                            foreach( DataPoint point in line.Points ) {
                                //Import PinPoint
                                point.Data["pegid"] = pegid;
                                fields = GetInsertFields( point.Data );
                                cmd.CommandText = string.Format( "Insert Into Point {0}", fields );
                                cmd.ExecuteNonQuery();
                            }
                        }/* End for each line */

                        // Progress advances once per peg, after its lines and points, while
                        // subcontracts and slope pegs do not move it.
                        progress++;
                        // A Break from the handler throws here, inside the using block, so Commit
                        // is never reached.
                        NotifyProgress( data.RecordCount, progress, args );
                    }/* End for each peg */

                    // Slope pegs are inserted after every ordinary peg of the subcontract. Their
                    // own slopepegid is left out, and no identity is read for them.
                    foreach( DataSlopePeg slopePeg in sub.SlopePegs ) {
                        //Import SlopePeg
                        slopePeg.Data["subcontractid"] = subcontractid;
                        fields = GetInsertFields( slopePeg.Data, "slopepegid" );
                        cmd.CommandText = string.Format( "Insert Into Slopepeg {0}", fields );
                        cmd.ExecuteNonQuery();
                    }/* End for each slopePeg */
                }/* End for each subcontract */

                // Reached only when no insert or handler call threw.
                trans.Commit();
            }
        }/* End function Import */

        private void NotifyProgress( int progressTotal, int progressCurrent, ImportExportEventArgs args ) {
            if( this.eventHandler != null ) {
                // Tag is set to Progress before each call, so a Break left over from an earlier
                // call cannot trigger the check below.
                args.Tag = EventTag.Progress;
                args.ProgressTotal = progressTotal;
                args.ProgressCurrent = progressCurrent;

                this.eventHandler( this, args );

                // The handler aborts the import by setting Tag to Break.
                if( args.Tag == EventTag.Break )
                    throw new UserBreakException();
            }
        }

        private void CheckContractName( EM2Data data, ImportExportEventArgs args ) {
            //If there is no event handler to handle event ImportExportEvent
            //omit checking about contract name, just insert it.
            if( this.eventHandler != null ) {
                bool retry;

                // The loop repeats while the handler answers Retry with a new name, so each new
                // name is checked again. It ends when no row matches, or when the handler leaves
                // any other tag, and in that case the clashing name is kept.
                do {
                    retry = false;
                    IDbCommand cmd = conn.CreateCommand();
                    cmd.CommandType = CommandType.Text;
                    string contractName = Convert.ToString( data.Contract.Data["contractname"] );
                    // Doubled quotes keep the name a single literal: a"b becomes "a""b". The
                    // lookup throws if the contract dictionary has no contractname key.
                    cmd.CommandText = "Select contractname From Contract Where contractname=\"" + contractName.Replace( "\"", "\"\"" ) + "\"";

                    IDataReader reader = cmd.ExecuteReader();

                    using( reader ) {
                        if( reader.Read() ) {
                            args.Tag = EventTag.StopForNaming;
                            // The name found in the table is handed to the handler, which writes
                            // its replacement back into args.Name.
                            args.Name = reader.GetString( 0 );

                            eventHandler( this, args );

                            if( args.Tag == EventTag.Retry ) {
                                data.Contract.Data["contractname"] = args.Name;
                                retry = true;
                            }
                            else if( args.Tag == EventTag.Break )
                                throw new UserBreakException();
                        }
                    }
                }
                while( retry );
            }
        }

        private string GetInsertFields( Dictionary<string, object> dictionary ) {
            // Passing null excludes nothing, because string.Compare of a non-null key with null
            // returns 1, never 0.
            return GetInsertFields( dictionary, null );
        }

        /// <summary>
        /// Builds text such as (name,flag)Values("a""b",1) from {id:5, name:a"b, flag:true} with
        /// except "id". Columns follow the dictionary's enumeration order.
        /// </summary>
        private string GetInsertFields( Dictionary<string, object> dictionary, string except ) {
            StringBuilder fields = new StringBuilder();
            StringBuilder values = new StringBuilder();

            fields.Append( "(" );
            values.Append( "(" );

            foreach( string key in dictionary.Keys ) {
                // The comparison ignores case, so a key ContractID is skipped for except
                // "contractid".
                if( string.Compare( key, except, true ) == 0 )
                    continue;

                object v = dictionary[ key ];
                // Missing values must be DBNull rather than null, because GetType on a null value
                // throws NullReferenceException.
                Type type = v.GetType();

                // A DBNull value leaves its column out of both lists.
                if( type == typeof( DBNull ) )
                    continue;

                // Invariant culture writes 1.5 as "1.5" whatever the machine's locale. Other
                // numeric types such as long or decimal fall through to NotImplementedException.
                if( type == typeof( short )
                    || type == typeof( int )
                    || type == typeof( double )
                    || type == typeof( float ) )
                    values.Append( Convert.ToString( v, System.Globalization.CultureInfo.InvariantCulture ) );
                else if( type == typeof( string ) ) {
                    values.Append( "\"" );
                    values.Append( ( (string)v ).Replace( "\"", "\"\"" ) );
                    values.Append( "\"" );
                }
                else if( type == typeof( DateTime ) ) {
                    values.Append( "\"" );
                    // Append(object) uses DateTime.ToString, so the text follows the current
                    // culture.
                    values.Append( v );
                    values.Append( "\"" );
                }
                else if( type == typeof( bool ) ) {
                    // Booleans are written as 1 or 0.
                    values.Append( (bool)v ? 1 : 0 );
                }
                else
                    throw new NotImplementedException();

                values.Append( "," );
                fields.Append( key );
                fields.Append( "," );
            }

            // Drops the trailing comma left after the last column and value.
            fields.Length = fields.Length - 1;
            values.Length = values.Length - 1;

            fields.Append( ")" );
            values.Append( ")" );

            // The result is placed straight after the table name, giving Insert Into T
            // (a,b)Values(1,2).
            return fields.ToString() + "Values" + values.ToString();
        }
    }
}
