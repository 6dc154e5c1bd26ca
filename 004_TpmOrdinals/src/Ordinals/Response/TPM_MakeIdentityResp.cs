/*
 * Describes the MakeIdentity ordinal as a two-auth response whose body is a TPM_KEY_GEN key, a
 * length and a byte array of that length. Both constructors set the ordinal and create an empty
 * key, and the header form also passes the header to the base class.
 */
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_MakeIdentityResp : TPM_ORD_RESP_AUTH2
    {
        [Order(Order = 2)][Sha1] private TPM_KEY_GEN _idKey;
        [Order(Order = 3)][Sha1] private uint _identityBindingSize;
        /// <summary>
        /// The Size attribute names _identityBindingSize as this array's length, so the string must
        /// follow any rename of that field.
        /// </summary>
        [Order(Order = (4))][Size(VariableSize = "_identityBindingSize")][Sha1] private byte[] _identityBinding;

        public TPM_MakeIdentityResp() 
        {
      _ordinal = (uint) DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_MakeIdentity ;
            _idKey = new TPM_KEY_GEN();
        }

        public TPM_MakeIdentityResp(TPM_HEADER header) : base(header) 
        {
      _ordinal = (uint) DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_MakeIdentity ;
            _idKey = new TPM_KEY_GEN();
        }

        public override string ToString()
        {  
            // When Size equals the header size, only the base text is printed, leaving out the
            // key, the binding and both trailers.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
                return base.ToString();

      // The binding size and its bytes share one line, and the second trailer ends without a
      // trailing newline.
      return base.ToString() + Common.NEW_LINE +
        "IdKey: " + _idKey + Common.NEW_LINE +
        "IdentityBindingSize: " + Common.ValueOutput(_identityBindingSize) + 
        " IdentityBinding: " + HexEncoding.ToString(_identityBinding) + Common.NEW_LINE +
        "Trailer1: " + Trailer1 + Common.NEW_LINE +
        "Trailer2: " + Trailer2; ;
    }
        #region Properties
        /// <summary>Gets or sets the id key.</summary>
        /// <value>The id key.</value>
        public TPM_KEY_GEN IdKey
        {
            get { return _idKey; }
            set { _idKey = value; }
        }

        /// <summary>Gets or sets the size of the identity binding.</summary>
        /// <value>The size of the identity binding.</value>
        public uint IdentityBindingSize
        {
            get { return _identityBindingSize; }
            set { _identityBindingSize = value; }
        }

        /// <summary>Gets or sets the identity binding.</summary>
        /// <value>The identity binding.</value>
        public byte[] IdentityBinding
        {
            get { return _identityBinding; }
            set { _identityBinding = value; }
        }
    #endregion
  }
}
