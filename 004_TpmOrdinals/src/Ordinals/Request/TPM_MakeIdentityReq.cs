/*
 * Describes the MakeIdentity ordinal as a two-auth request carrying an identity auth value, a
 * digest and a TPM_KEY_GEN key description, each with an Order position and a Sha1 marker.
 * Constructors build the request either from given field values or from a header. ToString appends
 * the fields and both trailers to the base text.
 */
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
  public class TPM_MakeIdentityReq : TPM_ORD_REQ_AUTH2
  {
    [Order(Order = 2)][Sha1] private TPM_AUTHDATA _identityAuth;
    [Order(Order = 3)][Sha1] private TPM_DIGEST _labelPrivCADigest;
    [Order(Order = 4)][Sha1] private TPM_KEY_GEN _idKeyParams;

    /// <summary>
    /// Chains to the three-value constructor with fresh default objects, passing a TPM_KEY as the
    /// key description.
    /// </summary>
    public TPM_MakeIdentityReq() : this(new TPM_AUTHDATA(), new TPM_DIGEST(), new TPM_KEY())
    {
    }

    /// <summary>
    /// Only the base header and the ordinal are set here, so the three body fields stay null until
    /// they are assigned through the properties.
    /// </summary>
    public TPM_MakeIdentityReq(TPM_HEADER header) : base(header)
    {
      _ordinal = (uint) DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_MakeIdentity;
    }

    public TPM_MakeIdentityReq(TPM_AUTHDATA identityAuth, TPM_DIGEST labelPrivCaDigest, TPM_KEY_GEN idKeyParams)
    {
      _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_MakeIdentity;

      _identityAuth = identityAuth;
      _labelPrivCADigest = labelPrivCaDigest;
      _idKeyParams = idKeyParams;
    }
    
    public override string ToString()
    {
      return base.ToString() + Common.NEW_LINE +
        "IdentityAuth: " + _identityAuth + Common.NEW_LINE +
        "LabelPrivCADigest: " + _labelPrivCADigest + Common.NEW_LINE +
        "IdKeyParams: " + _idKeyParams + Common.NEW_LINE +
        "Trailer1: " + Trailer1 + Common.NEW_LINE +
        "Trailer2: " + Trailer2;
    }

    #region Properties
    /// <summary>Gets or sets the identity auth.</summary>
    /// <value>The identity auth.</value>
    public TPM_AUTHDATA IdentityAuth
    {
      get { return _identityAuth; }
      set { _identityAuth = value; }
    }

    /// <summary>Gets or sets the label priv CA digest.</summary>
    /// <value>The label priv CA digest.</value>
    public TPM_DIGEST LabelPrivCADigest
    {
      get { return _labelPrivCADigest; }
      set { _labelPrivCADigest = value; }
    }

    /// <summary>Gets or sets the id key params.</summary>
    /// <value>The id key params.</value>
    public TPM_KEY_GEN IdKeyParams
    {
      get { return _idKeyParams; }
      set { _idKeyParams = value; }
    }
  #endregion
  }
}
