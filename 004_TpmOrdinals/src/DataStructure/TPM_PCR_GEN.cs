/*
 * An empty class with sequential, one-byte-packed layout. It has no fields and only a
 * parameterless constructor.
 */
using System;

using TpmOrdinals.DataType;
using System.Runtime.InteropServices;

namespace TpmOrdinals.DataStructure
{    
    [StructLayout(LayoutKind.Sequential, Pack = 1), Serializable()]
    public class TPM_PCR_GEN
    {
        #region Constructors
        public TPM_PCR_GEN()
        {
        }        
        #endregion
        //
    }        
}
