using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
  /// <summary>
  /// Request for CMK_CreateBlob with one auth trailer. It has four length-prefixed byte arrays, and
  /// each size field comes directly before its array and sets how many bytes are read or written.
  /// </summary>
  public class TPM_CMK_CreateBlobReq : TPM_ORD_REQ_AUTH1
  {
    /// <summary>
    /// The parent handle has no Sha1 attribute, so it is sent but does not count toward the
    /// authorization digest.
    /// </summary>
    [Order(Order = 2)] private uint _parentHandle;
    [Order(Order = 3)][Sha1] private ushort _migrationType;
    [Order(Order = 4)][Sha1] private TPM_MIGRATIONKEYAUTH _migrationKeyAuth;
    [Order(Order = 5)][Sha1] private TPM_DIGEST _pubSourceKeyDigest;
    [Order(Order = 6)][Sha1] private uint _msaListSize;
    /// <summary>
    /// Length comes from _msaListSize; a size of zero with a null array encodes an empty list.
    /// </summary>
    [Order(Order = 7)][Sha1][Size(VariableSize = "_msaListSize")] private byte[] _msaList;
    [Order(Order = 8)][Sha1] private uint _restrictTicketSize;
    /// <summary>
    /// Length comes from _restrictTicketSize; the size must equal the array length.
    /// </summary>
    [Order(Order = 9)][Sha1][Size(VariableSize = "_restrictTicketSize")] private byte[] _restrictTicket;
    [Order(Order = 10)][Sha1] private uint _sigTicketSize;
    /// <summary>
    /// Length comes from _sigTicketSize; the size must equal the array length.
    /// </summary>
    [Order(Order = 11)][Sha1][Size(VariableSize = "_sigTicketSize")] private byte[] _sigTicket;
    [Order(Order = 12)][Sha1] private uint _encDataSize;
    /// <summary>
    /// Length comes from _encDataSize; the size must equal the array length.
    /// </summary>
    [Order(Order = 13)][Sha1][Size(VariableSize = "_encDataSize")] private byte[] _encData;

    public TPM_CMK_CreateBlobReq() 
    {
      _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CMK_CreateBlob;
      _parentHandle = 0x00000000;
      // Migration type defaults to 0x0001 in both constructors.
      _migrationType = 0x0001;
      _migrationKeyAuth = new TPM_MIGRATIONKEYAUTH();
      _pubSourceKeyDigest = new TPM_DIGEST();
      _msaListSize = 0x00000000;
      // All variable arrays start null with zero sizes. When an array is assigned through its
      // property, its size is not updated, so the matching size property must be set as well.
      _msaList = null;
      _restrictTicketSize = 0x00000000;
      _restrictTicket = null;
      _sigTicketSize = 0x00000000;
      _sigTicket = null;
      _encDataSize = 0x00000000;
      _encData = null;
    }

    public TPM_CMK_CreateBlobReq(TPM_HEADER header) : base(header)
    {
      _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CMK_CreateBlob;
      _parentHandle = 0x00000000;
      _migrationType = 0x0001;
      _migrationKeyAuth = new TPM_MIGRATIONKEYAUTH();
      _pubSourceKeyDigest = new TPM_DIGEST();
      _msaListSize = 0x00000000;
      _msaList = null;
      _restrictTicketSize = 0x00000000;
      _restrictTicket = null;
      _sigTicketSize = 0x00000000;
      _sigTicket = null;
      _encDataSize = 0x00000000;
      _encData = null;
    }       
    
    public override string ToString()
    {
      return base.ToString() +
        "ParentHandle: " + Common.KeyHandleOutput(_parentHandle) + Common.NEW_LINE +
        "MigrationType: " + Common.MigrationTypeOutput(_migrationType) + Common.NEW_LINE +
        "MigrationKeyAuth: " + _migrationKeyAuth + Common.NEW_LINE +
        "PubSourceKeyDigest: " + _pubSourceKeyDigest + Common.NEW_LINE +
        "MsaListSize: " + Common.ValueOutput(_msaListSize) + Common.NEW_LINE +
        "MsaList: " + HexEncoding.ToString(_msaList) + Common.NEW_LINE +
        "RestrictTicketSize: " + Common.ValueOutput(_restrictTicketSize) + Common.NEW_LINE +
        "RestrictTicket: " + HexEncoding.ToString(_restrictTicket) + Common.NEW_LINE +
        "SigTicketSize: " + Common.ValueOutput(_sigTicketSize) + Common.NEW_LINE +
        "SigTicket: " + HexEncoding.ToString(_sigTicket) + Common.NEW_LINE +
        "EncDataSize: " + Common.ValueOutput(_encDataSize) + Common.NEW_LINE +
        "EncData: " + HexEncoding.ToString(_encData) + Common.NEW_LINE +
        "Trailer1: " + _trailer1 + Common.NEW_LINE;
    }

    #region Properties
    /// <summary>Gets or sets the enc data.</summary>
    /// <value>The enc data.</value>
    public byte[] EncData
    {
      get { return _encData; }
      set { _encData = value; }
    }

    /// <summary>Gets or sets the size of the enc data.</summary>
    /// <value>The size of the enc data.</value>
    public uint EncDataSize
    {
      get { return _encDataSize; }
      set { _encDataSize = value; }
    }

    /// <summary>Gets or sets the sig ticket.</summary>
    /// <value>The sig ticket.</value>
    public byte[] SigTicket
    {
      get { return _sigTicket; }
      set { _sigTicket = value; }
    }

    /// <summary>Gets or sets the size of the sig ticket.</summary>
    /// <value>The size of the sig ticket.</value>
    public uint SigTicketSize
    {
      get { return _sigTicketSize; }
      set { _sigTicketSize = value; }
    }

    /// <summary>Gets or sets the restrict ticket.</summary>
    /// <value>The restrict ticket.</value>
    public byte[] RestrictTicket
    {
      get { return _restrictTicket; }
      set { _restrictTicket = value; }
    }

    /// <summary>Gets or sets the size of the restrict ticket.</summary>
    /// <value>The size of the restrict ticket.</value>
    public uint RestrictTicketSize
    {
      get { return _restrictTicketSize; }
      set { _restrictTicketSize = value; }
    }

    /// <summary>Gets or sets the msa list.</summary>
    /// <value>The msa list.</value>
    public byte[] MsaList
    {
      get { return _msaList; }
      set { _msaList = value; }
    }

    /// <summary>Gets or sets the size of the msa list.</summary>
    /// <value>The size of the msa list.</value>
    public uint MsaListSize
    {
      get { return _msaListSize; }
      set { _msaListSize = value; }
    }

    /// <summary>Gets or sets the pub source key digest.</summary>
    /// <value>The pub source key digest.</value>
    public TPM_DIGEST PubSourceKeyDigest
    {
      get { return _pubSourceKeyDigest; }
      set { _pubSourceKeyDigest = value; }
    }

    /// <summary>Gets or sets the migration key auth.</summary>
    /// <value>The migration key auth.</value>
    public TPM_MIGRATIONKEYAUTH MigrationKeyAuth
    {
      get { return _migrationKeyAuth; }
      set { _migrationKeyAuth = value; }
    }
  
    /// <summary>Gets or sets the type of the migration.</summary>
    /// <value>The type of the migration.</value>
    public ushort MigrationType
    {
      get { return _migrationType; }
      set { _migrationType = value; }
    }
    
    /// <summary>Gets or sets the parent handle.</summary>
    /// <value>The parent handle.</value>
    public uint ParentHandle
    {
      get { return _parentHandle; }
      set { _parentHandle = value; }
    }
  #endregion
  }
}
