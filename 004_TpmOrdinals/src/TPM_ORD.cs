/*
 * Forms the base of the request and response classes. TPM_ORD owns the header, TPM_ORD_GEN_REQ
 * adds the ordinal, and TPM_ORD_REQ_AUTH1 adds an auth trailer and forces the request tag. Each
 * level's constructor runs after its parent's, so a later level can overwrite what an earlier one
 * set. The Order attributes rank the fields 0 (header), 1 (ordinal) and 100 (trailer), leaving
 * room for subclass fields in between.
 */
using System;
using System.Runtime.InteropServices;
using TpmOrdinals.Utils;
using TpmOrdinals.DataEnum;

namespace TpmOrdinals
{
   [StructLayout(LayoutKind.Sequential, Pack = 1),Serializable]
	public abstract class TPM_ORD
	{
		[Order(Order = 0)]
		protected TPM_HEADER _header;
		public TPM_ORD()
		{
			_header = new TPM_HEADER();
		}
		/// <summary>
		/// Copies only Size and Tag into the new header that this() creates, so the caller's header
		/// object is not stored.
		/// </summary>
		public TPM_ORD(TPM_HEADER header)
			: this()
		{
         _header.Size = header.Size;
         _header.Tag = header.Tag;
		}
		public override string ToString()
		{
			return _header.ToString();
		}

		public uint Size
		{
			get { return _header.Size; }
			set { _header.Size = value; }
		}
		public ushort Tag
		{
			get { return _header.Tag; }
			set { _header.Tag = value; }
		}
	}
   [StructLayout(LayoutKind.Sequential, Pack = 1), Serializable]
   public class TPM_ORD_GEN_REQ : TPM_ORD
   {
      [Order(Order = 1)]
      [Sha1]
      protected uint _ordinal;
      public TPM_ORD_GEN_REQ()
      {
         _ordinal = 0;
      }
      public TPM_ORD_GEN_REQ(TPM_HEADER header) : base(header)
      {
         _ordinal = 0;
      }

      public override string ToString()
      {
         return _header.ToString() + "Ordinal Command: " + Common.OrdinalCmdOutput(_ordinal) + Common.NEW_LINE;
      }
      public uint Ordinal
      {
         get { return _ordinal; }
         set { _ordinal = value; }
      }

   }
   [StructLayout(LayoutKind.Sequential, Pack = 1), Serializable]
   public class TPM_ORD_REQ_AUTH1 : TPM_ORD_GEN_REQ
   {
      [Order(Order = 100)]
      protected TPM_TRAILER_REQ_AUTH1 _trailer1;
      public TPM_ORD_REQ_AUTH1()
      {
         _header.Tag = (ushort)TPM_TAG._TPM_TAG.TPM_TAG_RQU_AUTH1_COMMAND;
         _trailer1 = new TPM_TRAILER_REQ_AUTH1();
      }
      /// <summary>
      /// TPM_ORD_GEN_REQ's parameterless constructor runs first and sets the ordinal to 0, which
      /// this constructor then replaces.
      /// </summary>
      public TPM_ORD_REQ_AUTH1(uint ordinal)
		{
			_header.Tag = (ushort)TPM_TAG._TPM_TAG.TPM_TAG_RQU_AUTH1_COMMAND;
         _trailer1 = new TPM_TRAILER_REQ_AUTH1();
         _ordinal = ordinal;
		}
      public TPM_ORD_REQ_AUTH1(TPM_HEADER header) : base(header)
		{
			_header.Tag = (ushort)TPM_TAG._TPM_TAG.TPM_TAG_RQU_AUTH1_COMMAND;
         _trailer1 = new TPM_TRAILER_REQ_AUTH1();
		}
      
		public TPM_TRAILER_REQ_AUTH1 Trailer1
		{
			get { return _trailer1; }
			set { _trailer1 = value; }
		}

   }
 }
