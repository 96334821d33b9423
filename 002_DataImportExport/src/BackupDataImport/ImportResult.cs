/*
 * Carries the outcome of BackupDataImporter.Import: success flag, error text, inferred backup
 * version and the pegs whose drain slope widths were reset.
 */
using System.Collections.Generic;

namespace DataImportExport.BackupDataImport
{
    public class ImportResult
    {
        //    是否成功
        //    如果成功
        //        消息描述
        //            如果有返回路边坡、排水沟信息
        //       否则：
        //        消息描述

        /// <summary>
        /// 备份的EM文档的版本
        /// </summary>
        public EM2Version BackupDataVersion
        {
            get;
            set;
        }

        /// <summary>
        /// 是否成功
        /// </summary>
        public bool IsSucess
        {
            get;
            set;
        }

        /// <summary>
        /// 消息述
        /// </summary>
        public string ResultDescription
        {
            get;
            set;
        }

        /// <summary>
        /// 排水沟左宽度被重计算的桩信息
        /// </summary>
        public List<ContractPegInfo> AlternativeDrainSlopeWidthInfos
        {
            get;
            set;
        }

        /// <summary>
        /// The list starts empty rather than null, so callers can iterate it after a failure or
        /// when the backup is already V224.
        /// </summary>
        public ImportResult()
        {
            AlternativeDrainSlopeWidthInfos = new List<ContractPegInfo>();
        }
    }
}
