using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
  /// <summary>
  /// Request for ChangeAuthAsymFinish with one auth trailer; both handles are sent but only fields
  /// from the entity type onward are hashed for authorization.
  /// </summary>
  public class TPM_ChangeAuthAsymFinishReq : TPM_ORD_REQ_AUTH1
  {
    [Order(Order = 2)] private uint _parentHandle;
    [Order(Order = 3)] private uint _ephHandle;
    [Order(Order = 4)][Sha1] private ushort _entityType;
    [Order(Order = 5)][Sha1] private TPM_DIGEST _newAuthLink;
    [Order(Order = 6)][Sha1] private uint _newAuthSize;
    /// <summary>
    /// The byte count is taken from _newAuthSize, which must match the array length or the fields
    /// that follow will be misaligned.
    /// </summary>
    [Order(Order = 7)][Size(VariableSize = "_newAuthSize")][Sha1] private byte[] _encNewAuth;
    [Order(Order = 8)][Sha1] private uint _encDataSize;
    /// <summary>
    /// The byte count is taken from _encDataSize; the same rule applies.
    /// </summary>
    [Order(Order = 9)][Size(VariableSize = "_encDataSize")][Sha1] private byte[] _encData;

    public TPM_ChangeAuthAsymFinishReq() 
    {
      _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ChangeAuthAsymFinish;
      _parentHandle = 0x00000000;
      _ephHandle = 0x00000000;
      _entityType = 0x0000;
      _newAuthLink = new TPM_DIGEST();
      // Both byte arrays start out null while their sizes are zero, so an empty request has no
      // variable payload.
      _newAuthSize = 0x00000000;
      _encDataSize = 0x00000000;
    }

    public TPM_ChangeAuthAsymFinishReq(TPM_HEADER header) : base(header)
    {
      _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ChangeAuthAsymFinish;
      _parentHandle = 0x00000000;
      _ephHandle = 0x00000000;
      _entityType = 0x0000;
      _newAuthLink = new TPM_DIGEST();
      _newAuthSize = 0x00000000;
      _encDataSize = 0x00000000;
    }

    public override string ToString()
    {
      // Apart from the trailer, the fields are printed with no line breaks between them.
      return base.ToString() +
        "ParentHandle: " + Common.ValueOutput(_parentHandle) + 
        "EphHandle: " + Common.ValueOutput(_ephHandle) +
        "EntityType: " + Common.EntityTypeOutput(_entityType) + 
        "NewAuthLink: " + _newAuthLink + 
        "NewAuthSize: " + Common.ValueOutput(_newAuthSize) + 
        "EncNewAuth: " + HexEncoding.ToString(_encNewAuth) +
        "EncDataSize: " + Common.ValueOutput(_encDataSize) + 
        "EncData: " + HexEncoding.ToString(_encData) + 
        "Trailer1: " + _trailer1 + Common.NEW_LINE;
    }

    #region Properties
    /// <summary>Gets or sets the parent handle.</summary>
    /// <value>The parent handle.</value>
    public uint ParentHandle
    {
      get { return _parentHandle; }
      set { _parentHandle = value; }
    }

    /// <summary>Gets or sets the eph handle.</summary>
    /// <value>The eph handle.</value>
    public uint EphHandle
    {
      get { return _ephHandle; }
      set { _ephHandle = value; }
    }

    /// <summary>Gets or sets the type of the entity.</summary>
    /// <value>The type of the entity.</value>
    public ushort EntityType
    {
      get { return _entityType; }
      set { _entityType = value; }
    }

    /// <summary>Gets or sets the new auth link.</summary>
    /// <value>The new auth link.</value>
    public TPM_DIGEST NewAuthLink
    {
      get { return _newAuthLink; }
      set { _newAuthLink = value; }
    }

    /// <summary>Gets or sets the new size of the auth.</summary>
    /// <value>The new size of the auth.</value>
    public uint NewAuthSize
    {
      get { return _newAuthSize; }
      set { _newAuthSize = value; }
    }

    /// <summary>Gets or sets the enc new auth.</summary>
    /// <value>The enc new auth.</value>
    public byte[] EncNewAuth
    {
      get { return _encNewAuth; }
      set { _encNewAuth = value; }
    }

    /// <summary>Gets or sets the size of the enc data.</summary>
    /// <value>The size of the enc data.</value>
    public uint EncDataSize
    {
      get { return _encDataSize; }
      set { _encDataSize = value; }
    }

    /// <summary>Gets or sets the enc data.</summary>
    /// <value>The enc data.</value>
    public byte[] EncData
    {
      get { return _encData; }
      set { _encData = value; }
    }
  #endregion
  }
}
