/*
 * Describes the CreateWrapKey ordinal as a one-auth request holding a parent handle, two
 * TPM_AUTHDATA values and a TPM_KEY_GEN key description. Each field has an Order position, and
 * every field except the handle carries a Sha1 marker. Both constructors set the ordinal and give
 * every field a fresh default object, and the header form also passes the header to the base
 * class. ToString appends these fields and the first trailer to the base text.
 */
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
  public class TPM_CreateWrapKeyReq : TPM_ORD_REQ_AUTH1
  {
    [Order(Order = 2)] private uint _parentHandle;
    [Order(Order = 3)][Sha1] private TPM_AUTHDATA _dataUsageAuth;
    [Order(Order = 4)][Sha1] private TPM_AUTHDATA _dataMigrationAuth;
    [Order(Order = 5)][Sha1] private TPM_KEY_GEN _keyInfo;

    /// <summary>
    /// Without a header, the base class's parameterless constructor runs before the ordinal is set
    /// here.
    /// </summary>
    public TPM_CreateWrapKeyReq() 
      {
        _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CreateWrapKey;
        _parentHandle = 0x00000000;
        _dataUsageAuth = new TPM_AUTHDATA();
        _dataMigrationAuth = new TPM_AUTHDATA();
        _keyInfo = new TPM_KEY_GEN();        
      }

    public TPM_CreateWrapKeyReq(TPM_HEADER header) : base(header)
    {
      _ordinal = (uint) DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CreateWrapKey;
      _parentHandle = 0x00000000;
      _dataUsageAuth = new TPM_AUTHDATA();
      _dataMigrationAuth = new TPM_AUTHDATA();
      _keyInfo = new TPM_KEY_GEN();
    }

    public override string ToString()
    {
      // The parent handle is printed through KeyHandleOutput, and the trailer text starts on its
      // own line after its label.
      return base.ToString() +
        "PARENT HANDLE: " + Common.KeyHandleOutput(_parentHandle) + Common.NEW_LINE +
        "DATA USAGE AUTH:" + _dataUsageAuth.ToString() + Common.NEW_LINE +
        "DATA MIGRATION AUTH: " + _dataMigrationAuth + Common.NEW_LINE +
        "KEY INFO: " + _keyInfo + Common.NEW_LINE +
        "TRAILER AUTH1:" + Common.NEW_LINE + _trailer1 + Common.NEW_LINE;
    }

    #region Properties
    /// <summary>Gets or sets the parent handle.</summary>
    /// <value>The parent handle.</value>
    public uint ParentHandle
    {
      get { return _parentHandle; }
      set { _parentHandle = value; }
    }

    /// <summary>Gets or sets the data usage auth.</summary>
    /// <value>The data usage auth.</value>
    public TPM_AUTHDATA DataUsageAuth
    {
      get { return _dataUsageAuth; }
      set { _dataUsageAuth = value; }
    }

    /// <summary>Gets or sets the data migration auth.</summary>
    /// <value>The data migration auth.</value>
    public TPM_AUTHDATA DataMigrationAuth
    {
      get { return _dataMigrationAuth; }
      set { _dataMigrationAuth = value; }
    }

    /// <summary>Gets or sets the key info.</summary>
    /// <value>The key info.</value>
    public TPM_KEY_GEN KeyInfo
    {
      get { return _keyInfo; }
      set { _keyInfo = value; }
    }
  #endregion
  }
}
