//uint32, migAuthDigest - array [1 – MSAlist]  
using TpmOrdinals.Utils;
using TpmOrdinals.DataEnum;

namespace TpmOrdinals.DataStructure
{
    public  class TPM_MSA_COMPOSITE 
    {
        public TPM_MSA_COMPOSITE()
        {
            _MSAlist = 1;
        }

        /// <summary>
        /// Reads exactly MSAlist entries from migAuthDigest, so the array must hold at least that
        /// many or indexing throws IndexOutOfRangeException. With MSAlist 2 and three digests, only
        /// [0] and [1] are used.
        /// </summary>
        public TPM_MSA_COMPOSITE(uint MSAlist,TPM_DIGEST[] migAuthDigest)
        {
            _MSAlist = MSAlist;
            _migAuthDigest = new TPM_DIGEST[_MSAlist];
            for (int i = 0; i < _MSAlist; i++)
            {
                _migAuthDigest[i] = new TPM_DIGEST(migAuthDigest[i]);
            }
        }

        private uint _MSAlist;
        [Size(VariableSize = "_MSAlist")]
        private TPM_DIGEST[] _migAuthDigest;


        public override string ToString()
        {
            string migAuthDigest = string.Empty;

            // The loop runs over the array's Length rather than _MSAlist, so the two can disagree
            // after the setters run. The array must be set first, because the default constructor
            // leaves it null.
            for (int i = 0; i < _migAuthDigest.Length; i++)
                migAuthDigest += "MigAuthDigest[" + i + "]:" + _migAuthDigest[i].ToString() + Common.NEW_LINE;

            return "MSAlist: " + Common.ValueOutput(_MSAlist) + "MigAuthDigest: " + migAuthDigest + Common.NEW_LINE;
        }

        public TPM_DIGEST[] MigAuthDigest
        {
            get { return _migAuthDigest; }
            set { _migAuthDigest = value; }
        }

        public uint MSAlist
        {
            get { return _MSAlist; }
            set { _MSAlist = value; }
        }
    }
}
