/*
 * Pairs an NV attribute bit mask with its structure tag and prints the set bits by name. The
 * constructors either take both values or default the tag to TPM_TAG_NV_ATTRIBUTES.
 */
using System;
using System.Runtime.InteropServices;
using TpmOrdinals.DataEnum;
using TpmOrdinals.Utils;
using TpmOrdinals.DataStructure;

namespace TpmOrdinals.DataStructure
{
   /// <summary>
   /// Sequential layout with Pack = 1 keeps the tag and the mask in declaration order, with no
   /// padding, when marshalled.
   /// </summary>
   [StructLayout(LayoutKind.Sequential, Pack = 1), Serializable]
   public class TPM_NV_ATTRIBUTES
   {
      private UInt16 _tag;
      private UInt32 _attributes;

      public TPM_NV_ATTRIBUTES()
      {
         _tag = (UInt16)TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_NV_ATTRIBUTES;
         _attributes = 0x00000000;
      }
      public TPM_NV_ATTRIBUTES(UInt16 tag, UInt32 attributes)
      {
         _tag = tag;
         _attributes = attributes;
      }
      public TPM_NV_ATTRIBUTES(UInt32 attributes)
         : this((UInt16)TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_NV_ATTRIBUTES, attributes)
      {
      }
      public override string ToString()
      {
         return "TAG:" + Common.StructureTagOutput(_tag) + Common.NEW_LINE
            + "ATTRIBUTES:" + this.PrintAttribute() + Common.NEW_LINE;
      }

      /// <summary>
      /// Tests all 32 bits from 0x80000000 down to 1 and casts each set bit to _NV_ATTRIBUTE,
      /// followed by ", ". Attributes 0x00000005 match masks 4 and then 1, giving two entries and a
      /// trailing separator. A value of 0 gives an empty string.
      /// </summary>
      private string PrintAttribute()
      {
         UInt32 mask = 0x80000000;
         string output = string.Empty;

         for (; mask > 0; mask >>= 1)
         {
            if ((_attributes & mask) != 0)
            {
               output += (TPM_CONSTANT._NV_ATTRIBUTE)mask + ", ";
            }
         }
         return output;
      }

      public UInt16 Tag
      {
         get { return _tag; }
         set { _tag = value; }
      }
      public UInt32 Attributes
      {
         get { return _attributes; }
         set { _attributes = value; }
      }
   }

}
