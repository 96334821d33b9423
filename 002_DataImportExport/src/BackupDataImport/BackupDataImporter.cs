/*
 * Copies every contract out of an EM backup database into the currently open project, then patches
 * drain rows that came from older layouts. Import opens the backup connection and lists its
 * contract ids. It exports each contract to a .BDD file in the Tmp folder under the application
 * base directory. It then imports every file in that folder into the current database through the
 * same EM2ImportExport instance, collecting the contract trees it read back. ResetDrainData infers
 * the backup's layout version from the first drain record and, for V222 and V223 data, runs SQL
 * updates on the current database; the outcome and touched pegs come back in an ImportResult.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.IO;
using System.Data;
using LanviRio.DataBase;

namespace DataImportExport.BackupDataImport
{
    /// <summary>
    /// 从EM备份文件导入数据的类
    /// </summary>
    public class BackupDataImporter
    {
        /// <summary>
        /// 备份的EM文档数据的连接
        /// </summary>
        private readonly CDAOBase backupDataAccess;

        /// <summary>
        /// 现有的EM项目的连接
        /// </summary>
        private readonly CDAOBase curDBAccess;

        /// <summary>
        /// 源版本中工程数据临时文件的路径
        /// </summary>
        private readonly string constractTmpPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, @"Tmp\");

        /// <summary>
        /// One instance serves both the export and the import phase, so handlers attached through
        /// OnImporting see progress from both, and ImportContract reads the tree left by the
        /// preceding Import call from its ProcessedData.
        /// </summary>
        private readonly EM2.EM2ImportExport iexporter = new EM2.EM2ImportExport();

        /// <summary>
        /// Subscriptions are passed straight through to the inner exporter's event; nothing is
        /// stored in this class.
        /// </summary>
        public event ImportExportEventHandler OnImporting
        {
            add
            {
                iexporter.ImportExportEvent += value;
            }
            remove
            {
                iexporter.ImportExportEvent -= value;
            }
        }

        #region 构造方法

        /// <summary>
        /// The backup path is split into folder and file name because CDAOBase takes them
        /// separately; the backup connection is only created here and is opened later by Import.
        /// </summary>
        public BackupDataImporter(CDAOBase curDBAccess, string backupFileName)
        {
            this.curDBAccess = curDBAccess;

            string directory = Path.GetDirectoryName(backupFileName);
            string fullFileName = Path.GetFileName(backupFileName);
            backupDataAccess = new CDAOBase(directory, fullFileName, "<database-password>");
        }

        #endregion


        /// <summary>
        /// 从备份的EM文档导入数据
        /// </summary>
        /// <returns>导入结果</returns>
        public ImportResult Import()
        {
            // IsSucess stays false until the end of the try block, so any early return or
            // exception yields a failed result.
            ImportResult result = new ImportResult();
            try
            {
                // If the backup cannot be opened, the result goes back with IsSucess false and no
                // description, and the finally block still calls CloseConnection.
                if (backupDataAccess == null || !backupDataAccess.OpenConnection())
                {
                    return result;
                }

                DataTable contractDt = backupDataAccess.GetDatatable("select contractid from contract");
                if (contractDt != null)
                {
                    List<DataContract> contractList = new List<DataContract>();
                    long[] contractIDList = new long[contractDt.Rows.Count];
                    for (int i = 0; i < contractDt.Rows.Count; i++)
                    {
                        // Ids are parsed from their text form, so a non-numeric or empty
                        // contractid throws FormatException and the whole import fails.
                        contractIDList[i] = long.Parse(contractDt.Rows[i][0].ToString());
                    }
                    // The folder is emptied before exporting because every file found in it
                    // afterwards is imported; leftovers from an earlier run would otherwise be
                    // imported again.
                    this.ClearTmpFiles();
                    foreach (long id in contractIDList)
                    {
                        this.ExportConstract(id);
                    }
                    // Files are read back in the order Directory.GetFiles returns them, which need
                    // not match the id order above.
                    string[] files = Directory.GetFiles(constractTmpPath);
                    foreach (string file in files)
                    {
                        contractList.Add(this.ImportContract(file));
                    }
                    EM2Version backupDataVersion;
                    // Runs only after all contracts are in the current database, because its SQL
                    // updates work on the imported rows.
                    result.AlternativeDrainSlopeWidthInfos = this.ResetDrainData(contractList, out backupDataVersion);
                    result.BackupDataVersion = backupDataVersion;
                }

                result.IsSucess = true;
            }
            catch (Exception e)
            {
                // Any exception from export, import or the drain updates lands here; the
                // exception's message is appended after a fixed note about old or damaged data.
                result.ResultDescription = "可能是导入的数据源版本过旧或数据被损坏，不能导入。" + Environment.NewLine + e.Message;
            }
            finally
            {
                backupDataAccess.CloseConnection();
            }

            return result;
        }

        /// <summary>
        /// EM项目的导出方式：从备份的文件库导出数据到临时的BDD文件
        /// </summary>
        /// <param name="constractID"></param>
        private void ExportConstract(long constractID)
        {
            // Reads from the backup connection; the id is narrowed to int, which is what
            // ExportParam and the exporter's queries take.
            ExportParam param = new ExportParam();
            param.Connection = backupDataAccess.cnnEM; ;
            param.ContractID = (int)constractID;
            // The temp path already ends in a backslash, so contract id 12 gives a file named
            // 12.BDD directly inside the Tmp folder.
            param.DestinationFileName = string.Format("{0}{1}.BDD", constractTmpPath, constractID);
            iexporter.Export(param);
        }

        /// <summary>
        /// EM项目的导入方式：从临时的BDD文件向当前的EM数据项目导入数据
        /// </summary>
        /// <param name="bddFileName"></param>
        /// <returns></returns>
        private DataContract ImportContract(string bddFileName)
        {
            // Writes into the current project's connection; after Import returns, ProcessedData
            // holds the tree deserialized from this file, and that contract is returned.
            ImportParam param = new ImportParam();
            param.Connection = curDBAccess.cnnEM;
            param.Destination = "reserve";
            param.Source = bddFileName;
            iexporter.Import(param);
            return iexporter.ProcessedData.Contract;
        }

        /// <summary>
        /// Only the first peg that has a drain record decides the version. A missing
        /// lrnnerPointHeight key means V222; that key without leftDtnGrade means V223. Having both
        /// keys leaves V224, and the method then returns an empty list without touching the
        /// database. For V222 and V223 it collects pegs whose slope-foot-to-drain width was reset
        /// on either side, merged without duplicates, and then seeds the DTN columns on both sides.
        /// </summary>
        private List<ContractPegInfo> ResetDrainData(List<DataContract> contractList, out EM2Version dataVersion)
        {
            // V224 is the default; when no peg in any contract has a drain, the loops finish
            // undecided and the update steps below still run with V224 reported.
            dataVersion = EM2Version.V224;
            bool versionFound = false;

            //判断是原来的哪种构造
            foreach (DataContract dataContrac in contractList)
            {
                foreach (DataSubContract dataSubContract in dataContrac.SubContracts)
                {
                    foreach (DataPeg dataPeg in dataSubContract.Pegs)
                    {
                        if (dataPeg.Drain != null)
                        {
                            //如果路拱处排水沟尺寸无此参数，说明为2.22版本
                            if (!dataPeg.Drain.Data.ContainsKey("lrnnerPointHeight"))
                            {
                                dataVersion = EM2Version.V222;
                            }
                            //2.23路拱处沟深有此参数，排水沟尺寸无此参数
                            else if (dataPeg.Drain.Data.ContainsKey("lrnnerPointHeight") && (!dataPeg.Drain.Data.ContainsKey("leftDtnGrade")))
                            {
                                dataVersion = EM2Version.V223;
                            }

                            //2.24版本的数据结构该函数直接截止
                            if (dataVersion == EM2Version.V224)
                            {
                                return new List<ContractPegInfo>();
                            }
                            // The flag checks below carry this break out of the subcontract and
                            // contract loops as well.
                            versionFound = true;
                            break;
                        }
                    }
                    if (versionFound)
                    {
                        break;
                    }
                }
                if (versionFound)
                {
                    break;
                }
            }

            #region 计算排水沟左右宽度为的桩信息 2.22和2.23该部分没有区别

            //源文档card选项卡中存在lrnnerPointHeight的桩
            List<ContractPegInfo> leftPegInfo = this.ResetDrainSlopeWidth(contractList, true);
            //源文档card选项卡中存在rilrnnerPointHeighter的桩
            List<ContractPegInfo> rightPegInfo = ResetDrainSlopeWidth(contractList, false);

            //找到左侧存放中汇总的桩
            foreach (ContractPegInfo info in rightPegInfo)
            {
                // Pegs are matched on contract name, subcontract name and peg number; a peg reset
                // on both sides appears once, as taken from the left list.
                if (leftPegInfo.Find(io => io.ContractName == info.ContractName && io.SubcontractName == info.SubcontractName && io.PegNo == info.PegNo) == null)
                {
                    leftPegInfo.Add(info);
                }
            }
            #endregion

            #region 为桩深为0.6的DTN位置参数赋初值
            // Runs for every drain peg of the imported contracts, not only for those whose widths
            // were reset above.
            this.SetDtnParameter(contractList, true);
            this.SetDtnParameter(contractList, false);
            #endregion

            return leftPegInfo;
        }



        /// <summary>
        /// 将排水沟左侧或者右侧的坡脚至排水沟宽度（lslopefoottodrainwidth或rslopefoottodrainwidth）设为2，
        /// 并返回被修改的桩信息
        /// </summary>
        /// <param name="contractList"></param>
        /// <param name="isLeft">True为左侧，False为右侧</param>
        private List<ContractPegInfo> ResetDrainSlopeWidth(List<DataContract> contractList, bool isLeft)
        {
            #region 计算排水沟左右宽度为的桩信息
            List<ContractPegInfo> list = new List<ContractPegInfo>();
            StringBuilder sqlBuilder = new StringBuilder();
            try
            {
                // The base query joins contract, subcontract, peg and drain for the imported
                // contracts' ids; the extra clause keeps only pegs whose inner point height on the
                // chosen side is set.
                sqlBuilder = GetContractInfoSql(contractList, isLeft);
                
                sqlBuilder.Append(isLeft ? " AND drain.lrnnerPointHeight IS NOT NULL" : " AND drain.rinnerPointHeight IS NOT NULL");
                curDBAccess.OpenConnection();
                DataTable table = curDBAccess.GetDatatable(sqlBuilder.ToString());

                // No matching pegs means no update and an empty list.
                if (table == null || table.Rows.Count == 0)
                {
                    return list;
                }
                foreach (DataRow row in table.Rows)
                {
                    ContractPegInfo contractPegInfo = new ContractPegInfo();
                    // Columns 0 to 2 are contract name, subcontract name and peg number, in the
                    // order GetContractInfoSql selects them.
                    contractPegInfo.ContractName = row[0].ToString();
                    contractPegInfo.SubcontractName = row[1].ToString();
                    contractPegInfo.PegNo = row[2].ToString();
                    list.Add(contractPegInfo);
                }

                sqlBuilder = new StringBuilder();
                // With pegs 5 and 7 this becomes UPDATE drain SET lslopefoottodrainwidth=2 WHERE
                // drain.pegid IN(5,7); for the right side the column name is swapped below.
                sqlBuilder.Append("UPDATE drain SET lslopefoottodrainwidth=2 WHERE drain.pegid IN");
                //是个处理条件的字串
                sqlBuilder.Append("(" + GetPegIDsFromTable(table) + ")");
                if (!isLeft)
                {
                    sqlBuilder = sqlBuilder.Replace("lslopefoottodrainwidth", "rslopefoottodrainwidth");
                }
                curDBAccess.Update(sqlBuilder.ToString());
            }

            //以备用现有的系统中该字段为空或没有该字段,重新获取数据后在进行更新操作
            catch
            {
            }
            finally
            {
                // Closing happens after success, after the early return for an empty table, and
                // after a swallowed error; if the error comes after rows were read, the returned
                // list still holds those pegs although the update may not have run.
                curDBAccess.CloseConnection();
            }
            return list;
            #endregion
        }

        /// <summary>
        /// 为工程中有排水沟的桩赋DTN参数初值（外侧高0.6、内宽0.6、坡度1）
        /// </summary>
        /// <param name="isLeft">True为左侧，False为右侧</param>
        private void SetDtnParameter(List<DataContract> contractList, bool isLeft)
        {
            // Same select as in ResetDrainSlopeWidth but without a height filter, so every peg
            // with a drain row under the imported contracts is updated.
            StringBuilder sqlBuilder = GetContractInfoSql(contractList, isLeft);
            curDBAccess.OpenConnection();
            DataTable table = curDBAccess.GetDatatable(sqlBuilder.ToString());

            if (table == null || table.Rows.Count == 0)
            {
                return;
            }

            sqlBuilder = new StringBuilder();
            // Left-side columns are written literally and renamed to their right-side counterparts
            // when isLeft is false.
            sqlBuilder.Append("UPDATE drain SET leftOuterHeight=0.6,leftDtnInnerWidth=0.6,leftDtnGrade=1 WHERE drain.pegid IN");
            //是个处理条件的字串
            sqlBuilder.Append("(" + GetPegIDsFromTable(table) + ")");

            if (!isLeft)
            {
                sqlBuilder = sqlBuilder.Replace("leftOuterHeight", "rightOuterHeight");
                sqlBuilder = sqlBuilder.Replace("leftDtnInnerWidth", "rightDtnInnerWidth");
                sqlBuilder = sqlBuilder.Replace("leftDtnGrade", "rightDtnGrade");
            }

            // There is no catch in this method, so a failing query or update propagates to Import
            // and marks the whole import failed.
            curDBAccess.Update(sqlBuilder.ToString());
            curDBAccess.CloseConnection();
        }

        /// <summary>
        /// 桩信息
        /// </summary>
        /// <param name="contractList"></param>
        /// <param name="isLeft"></param>
        /// <returns></returns>
        private static StringBuilder GetContractInfoSql(List<DataContract> contractList, bool isLeft)
        {
            string contractIDs = "";
            foreach (DataContract dataContract in contractList)
            {
                // Ids come from each record's own contractid column; contracts 3 and 8 give "3,8,"
                // before the trailing comma is cut.
                contractIDs += dataContract.Data["contractid"].ToString() + ",";
            }
            StringBuilder sqlBuilder = new StringBuilder();
            // Column order matters: callers read indexes 0 to 2 for the names and index 3 for
            // pegid.
            sqlBuilder.Append("SELECT contract.contractname, subcontract.subcontractname, peg.pegno, drain.pegid FROM ");
            sqlBuilder.Append("(contract INNER JOIN subcontract ON contract.contractid = subcontract.contractid) ");
            sqlBuilder.Append("INNER JOIN (peg INNER JOIN drain ON peg.pegid = drain.pegid) ");
            sqlBuilder.Append("ON subcontract.subcontractid = peg.subcontractid ");
            sqlBuilder.Append("WHERE contract.contractid IN");
            // The list must hold at least one contract; with none, Substring gets a length of -1
            // and throws ArgumentOutOfRangeException.
            sqlBuilder.Append("(" + contractIDs.Substring(0, contractIDs.Length - 1) + ")");
            if (!isLeft)
            {
                sqlBuilder = sqlBuilder.Replace("lrnnerPointHeight", "rinnerPointHeight");
            }
            return sqlBuilder;
        }

        /// <summary>
        /// 工程名或分包名或桩号的一张表中找出PegID拼成字串。
        /// 结果字串是以逗号分割的PegID集合
        /// </summary>
        /// <param name="table"></param>
        /// <returns></returns>
        private static string GetPegIDsFromTable(DataTable table)
        {
            //以逗号分割的PegID集合
            string peggIDs = "";
            foreach (DataRow row in table.Rows)
            {
                // Index 3 is drain.pegid from GetContractInfoSql's select list; rows with pegid 5
                // and 7 give "5,7".
                peggIDs = peggIDs + row[3].ToString() + ",";
            }
            // An empty table gives an empty string; both callers return earlier when the table has
            // no rows.
            if (peggIDs.Length > 0)
            {
                return peggIDs.Substring(0, peggIDs.Length - 1);
            }
            return "";
        }

        /// <summary>
        /// 首先删除已经存在的tmp文件，然后再重新建立一个空文件夹
        /// </summary>
        private void ClearTmpFiles()
        {
            // A missing folder is simply created, since there is nothing in it to delete.
            if (!Directory.Exists(constractTmpPath))
            {
                Directory.CreateDirectory(constractTmpPath);
                return;
            }

            string[] files = Directory.GetFiles(constractTmpPath);
            // Only files are removed; subfolders stay, and Directory.GetFiles in Import does not
            // pick them up because it lists only the top level.
            foreach (string fileUrl in files)
            {
                File.Delete(fileUrl);
            }
        }
    }
}
