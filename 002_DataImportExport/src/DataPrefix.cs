/*
 * Holds string constants, and both EM2 values begin with the shared Head prefix.
 */
namespace DataImportExport {
    struct DataPrefix {
        public const string Head = "EMBDD";
        public const string EM2 = "EMBDD2.2.4.61";
		public const string EM2_V223 = "EMBDD2.2.3.100";
    }
}
