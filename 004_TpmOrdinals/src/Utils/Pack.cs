/*
 * Converts TPM command and response objects to and from byte arrays by walking their instance
 * fields with reflection, and also converts single unsigned integers and arrays of them. Numbers
 * pass through the Swap helpers on both the write side and the read side, so ToBuffer and ToObject
 * apply the same byte handling. Field order comes from OrderAttribute via SortFieldInfo, and
 * BypassAttribute marks fields to skip. SizeAttribute, read through GetLengthField, gives the
 * length of arrays and element lists, so a length field must be read before the data it counts.
 * The public object conversions first set the static trailer flags from the header tag, then Size
 * and the private field walks consult those flags, and the flags are cleared again at the end of
 * each conversion.
 */
using System;
using System.IO;
using System.Security.Cryptography;
using System.Reflection;
using TpmOrdinals.DataStructure;

namespace TpmOrdinals.Utils
{

    /// <summary>
    /// TPM command to Buffer converter.
    /// </summary>
    public class Pack
    {
        /// <summary>
        /// Set only by callers through DontRemoveTrailer and never reset in this class. When true,
        /// ToBuffer(object, bool) keeps both trailers present whatever the tag is. ToObject never
        /// reads it.
        /// </summary>
        private static bool dontRemoveTrailers = false;
        /// <summary>
        /// Shared state for one conversion. The public ToBuffer or ToObject sets it from the header
        /// tag, and Size and the private field walks then read it through RemoveTrailer1 to skip
        /// TPM_TRAILER_REQ_AUTH1 and TPM_TRAILER_RESP_AUTH1 fields.
        /// </summary>
        private static bool removeTrailer1 = false;
        /// <summary>
        /// Same role as removeTrailer1, but it controls TPM_TRAILER_REQ_AUTH2 and
        /// TPM_TRAILER_RESP_AUTH2 fields.
        /// </summary>
        private static bool removeTrailer2 = false;


        /// <summary>
        /// UInt16 to Buffer
        /// </summary>
        /// <param name="uint16"></param>
        /// <returns></returns>
        public static byte[] ToBuffer(ushort uint16)
        {
            // BasicTypeToBuffer passes the value through Swap.SwapUnsignedInt16 and writes 2
            // bytes, and ToUInt16 reads such a buffer back through the same Swap helper.
            MemoryStream ms = new MemoryStream();
            BasicTypeToBuffer(ms, uint16);
            byte[] retBuf = ms.ToArray();
            ms.Close();
            return retBuf;
        }

        /// <summary>
        /// UInt32 to Buffer
        /// </summary>
        /// <param name="uint32"></param>
        /// <returns></returns>
        public static byte[] ToBuffer(uint uint32)
        {
            // Same path as the UInt16 overload but 4 bytes long; ToUInt32 reads such a buffer back
            // through Swap.SwapUnsignedInt32.
            MemoryStream ms = new MemoryStream();
            BasicTypeToBuffer(ms, uint32);
            byte[] retBuf = ms.ToArray();
            ms.Close();
            return retBuf;
        }

        /// <summary>
        /// UInt64 to Buffer
        /// </summary>
        /// <param name="uint64"></param>
        /// <returns></returns>
        public static byte[] ToBuffer(ulong uint64)
        {
            // Same path with 8 bytes, read back by ToUInt64.
            MemoryStream ms = new MemoryStream();
            BasicTypeToBuffer(ms, uint64);
            byte[] retBuf = ms.ToArray();
            ms.Close();
            return retBuf;
        }

        /// <summary>
        /// Object to buffer with size still not set.
        /// </summary>
        /// <param name="obj">Object to convert.</param>
        /// <param name="setSize">Set size or not.</param>
        /// <returns>Buffer of the object.</returns>
        public static byte[] ToBuffer(object obj, bool setSize)
        {
          // null check                               
          if (obj == null)
          {
            // Null input gives null rather than an empty buffer, and on this path the static
            // trailer flags are left as they were.
            return null;
          }

          // BaseType is compared for exact equality, so only classes deriving directly from these
          // bases match. A class two levels below one of them skips all header and trailer
          // handling and is serialized field by field. Trailers start present and are switched off
          // below when the tag says the command carries fewer sessions.
          if ( obj.GetType().BaseType == typeof(TPM_ORD_REQ_AUTH1) )
          {
            ((TPM_ORD_REQ_AUTH1)obj).Trailer1.Present = true;
          }

          if ( obj.GetType().BaseType == typeof(TPM_ORD_REQ_AUTH2) )
          {
            ((TPM_ORD_REQ_AUTH2)obj).Trailer1.Present = true;
            ((TPM_ORD_REQ_AUTH2)obj).Trailer2.Present = true;
          }

          // Header handling applies only to direct subclasses of the six ordinal bases. The casts
          // to TPM_ORD below require each of them to derive from TPM_ORD, which holds the Tag and
          // Size used here.
          if ( (obj.GetType().BaseType == typeof(TPM_ORD_REQ)) ||
               (obj.GetType().BaseType == typeof(TPM_ORD_RESP)) ||
               (obj.GetType().BaseType == typeof(TPM_ORD_REQ_AUTH1)) ||
               (obj.GetType().BaseType == typeof(TPM_ORD_RESP_AUTH1)) ||
               (obj.GetType().BaseType == typeof(TPM_ORD_RESP_AUTH2)) ||
               (obj.GetType().BaseType == typeof(TPM_ORD_REQ_AUTH2))    )
          {
	      // if the object tag is 0xC1 do not include Trailer1
              if ( !DontRemoveTrailer && (((TPM_ORD)obj).Tag == (ushort)DataEnum.TPM_TAG._TPM_TAG.TPM_TAG_RQU_COMMAND) && (obj.GetType().BaseType == typeof(TPM_ORD_REQ_AUTH1)) )
              {
                // A TPM_ORD_REQ_AUTH1 command whose Tag is TPM_TAG_RQU_COMMAND is sent without its
                // session trailer. The flag makes Size and the field walk skip Trailer1, and
                // Present = false also keeps it out of the length.
                RemoveTrailer1 = true;
	        ((TPM_ORD_REQ_AUTH1)obj).Trailer1.Present = false;
              }
	      
	      // if the object tag is 0xc2 do not include Trailer2
              if ( !DontRemoveTrailer && (((TPM_ORD)obj).Tag == (ushort)DataEnum.TPM_TAG._TPM_TAG.TPM_TAG_RQU_AUTH1_COMMAND) && (obj.GetType().BaseType == typeof(TPM_ORD_REQ_AUTH2)) )
              {
                // A two-session request tagged TPM_TAG_RQU_AUTH1_COMMAND keeps Trailer1 and drops
                // only Trailer2.
                RemoveTrailer2 = true;
	        ((TPM_ORD_REQ_AUTH2)obj).Trailer2.Present = false;
              }
	      
	      // if the object tag is 0xc1 do not include trailer1 or trailer2
              if ( !DontRemoveTrailer && (((TPM_ORD)obj).Tag == (ushort)DataEnum.TPM_TAG._TPM_TAG.TPM_TAG_RQU_COMMAND) && (obj.GetType().BaseType == typeof(TPM_ORD_REQ_AUTH2)) )
              {
                // A two-session request tagged TPM_TAG_RQU_COMMAND drops both trailers, leaving
                // the header and the ordinal's own parameters.
                RemoveTrailer1 = true;
                RemoveTrailer2 = true;
	        ((TPM_ORD_REQ_AUTH1)obj).Trailer1.Present = false;
	        ((TPM_ORD_REQ_AUTH2)obj).Trailer2.Present = false;
              }

              // With DontRemoveTrailer the removals above are skipped, so the trailers stay present;
              // this also clears the static removal flags.
              if ( DontRemoveTrailer )
              {
                removeTrailer1 = false;
                removeTrailer2 = false;
              }

	      // Size runs after the trailer decisions above, so the length stored in the header
	      // already leaves out any removed trailer. Without setSize, whatever value the caller put
	      // in Size is serialized unchanged.
	      if ( setSize )
              { 
                ((TPM_ORD)obj).Size = Size(obj);  
	      }
	  }

          // The private ToBuffer appends every field to this stream and returns the whole stream
          // as an array. It returns null instead if it caught an exception at the top level.
          MemoryStream ms = new MemoryStream();

	  // convert object to buffer
	  byte[] outBuff = ToBuffer(ms, obj);
          ms.Close();
          // Clearing here means the next conversion starts with both trailers included, unless its
          // own tag checks remove them again.
          removeTrailer1 = false;
          removeTrailer2 = false;
          return outBuff;
        }

        /// <summary>
        /// Object to Buffer with size set.
        /// </summary>
        /// <param name="obj">object.</param>
        /// <returns>Buffer of the object.</returns>
        public static byte[] ToBuffer(object obj)
        {
            // Passes setSize false, so the object's Size field is written with the value it
            // already holds.
            return ToBuffer(obj,false);
        }

        /// <summary>
        /// Buffer to UInt32
        /// </summary>
        /// <param name="buf"></param>
        /// <returns></returns>
        public static uint ToUInt32(byte[] buf)
        {

            // A null buffer throws a plain Exception here. ToObject(byte[], object) reports null
            // as return code 1 instead.
            if (buf == null)
            {
                throw new Exception("Null Buffer Exception!");
            }

            // The length must be exactly 4 bytes; a 3- or 5-byte buffer throws rather than being
            // padded or truncated.
            if (buf.Length != 4)
            {
                // it's not a UInt32;
                throw new Exception("Buffer is not of Uint32 size");
            }

            // BasicTypeToObject reads 4 bytes and applies Swap.SwapUnsignedInt32, the same helper
            // ToBuffer(uint) uses when writing.
            BinaryReader rd = new BinaryReader(new MemoryStream(buf));
            uint retVal = (uint)BasicTypeToObject(rd,typeof(uint));
            rd.Close();
            return retVal;

        }

        /// <summary>
        /// Buffer to UInt32[]
        /// </summary>
        /// <param name="buf"></param>
        /// <returns></returns>
        public static uint[] ToUInt32Array(byte[] buf)
        {

            if (buf == null)
            {
                throw new Exception("Null Buffer Exception!");
            }

            // Any multiple of 4 passes, including 0, which yields an empty array; a 6-byte buffer
            // throws.
            if (buf.Length % 4 != 0)
            {
                // it's not a UInt32[];
                throw new Exception("Buffer is not of Uint32[] size");
            }

            // type cast
            uint[] retVal = new uint[buf.Length / 4];

            // An 8-byte buffer gives two values, from bytes 0-3 and then bytes 4-7. Each slice is
            // copied into its own 4-byte array, so the exact-length check in ToUInt32 always
            // passes.
            for (int i = 0; i < retVal.Length; i++)
            {
                Byte[] buf32 = new byte[4];
                Buffer.BlockCopy(buf, i * 4, buf32, 0, 4);
                retVal[i] = ToUInt32(buf32);
            }

            return retVal;
        }

        /// <summary>
        /// Buffer to UInt16
        /// </summary>
        /// <param name="buf"></param>
        /// <returns></returns>
        public static UInt16 ToUInt16(byte[] buf)
        {
            if (buf == null)
            {
                throw new Exception("Null Buffer Exception!");
            }

            // Exactly 2 bytes are required; 1 or 3 bytes throw.
            if (buf.Length != 2)
            {
                // it's not a UInt16;
                throw new Exception("Buffer is not of Uint16 size");
            }

            BinaryReader rd = new BinaryReader(new MemoryStream(buf));
            UInt16 retVal = (UInt16)BasicTypeToObject(rd,typeof(UInt16));
            rd.Close();
            return retVal;

        }

        /// <summary>
        /// Buffer to UInt16[]
        /// </summary>
        /// <param name="buf"></param>
        /// <returns></returns>
        public static ushort[] ToUInt16Array(byte[] buf)
        {

            if (buf == null)
            {
                throw new Exception("Null Buffer Exception!");
            }

            // Any even length passes, and 0 gives an empty array.
            if (buf.Length % 2 != 0)
            {
                // it's not a UInt16[];
                throw new Exception("Buffer is not of Uint16[] size");
            }

            // type cast
            ushort[] retVal = new ushort[buf.Length / 2];

            // A 6-byte buffer yields three values, taken from bytes 0-1, 2-3 and 4-5, each decoded
            // by ToUInt16.
            for (int i = 0; i < retVal.Length; i++)
            {
                Byte[] buf16 = new byte[2];
                Buffer.BlockCopy(buf, i * 2, buf16, 0, 2);
                retVal[i] = ToUInt16(buf16);
            }

            return retVal;
        }

        /// <summary>
        /// Buffer to UInt64
        /// </summary>
        /// <param name="buf"></param>
        /// <returns></returns>
        public static ulong ToUInt64(byte[] buf)
        {
            if (buf == null)
            {
                throw new Exception("Null Buffer Exception!");
            }

            // Exactly 8 bytes are required.
            if (buf.Length != 8)
            {
                // it's not a UInt64;
                throw new Exception("Buffer is not of Uint64 size");
            }

            BinaryReader rd = new BinaryReader(new MemoryStream(buf));
            ulong retVal = (UInt64)BasicTypeToObject(rd, typeof(UInt64));
            rd.Close();
            return retVal;

        }

        /// <summary>
        /// Buffer to UInt64[]
        /// </summary>
        /// <param name="buf"></param>
        /// <returns></returns>
        public static ulong[] ToUInt64Array(byte[] buf)
        {

            if (buf == null)
            {
                throw new Exception("Null Buffer Exception!");
            }

            // Any multiple of 8 passes, and 0 gives an empty array.
            if (buf.Length % 8 != 0)
            {
                // it's not a UInt64[];
                throw new Exception("Buffer is not of Uint64[] size");
            }

            // type cast
            ulong[] retVal = new ulong[buf.Length / 8];

            // A 16-byte buffer yields two values, from bytes 0-7 and then bytes 8-15.
            for (int i = 0; i < retVal.Length; i++)
            {
                Byte[] buf64 = new byte[8];
                Buffer.BlockCopy(buf, i * 8, buf64, 0, 8);
                retVal[i] = ToUInt64(buf64);
            }

            return retVal;
        }




        /// <summary>
        /// Buffer to Bool
        /// </summary>
        /// <param name="buf"></param>
        /// <returns></returns>
        public static bool ToBoolean(byte buf)
        {
            // Only 0 and 1 are accepted. Any other byte, such as 2, throws instead of being read
            // as true.
            if (buf == 1)
                return true;
            if (buf == 0)
                return false;
            else
                throw new Exception("Not a Boolean Value Exception!");
        }


        /// <summary>
        /// Buffer to Object, with Automated size calc.
        /// </summary>
        /// <param name="buf">Buffer.</param>
        /// <param name="obj">Object to fill up.</param>
        /// <returns>Tpm_returncode, 0 for success, 1 for failure.</returns>
        public static uint ToObject(byte[] buf, object obj)
        {
          // Return code 1 covers every rejection: a null buffer, a short header, a header size
          // that differs from the buffer length, an error response with a body, a failed recount
          // of a successful response, or unread bytes. Exceptions caught inside the private
          // ToObject do not set this code by themselves; only the checks after parsing can turn a
          // partial parse into 1.
          ushort tag = 0;
          uint size = 0;
          uint ordinal = 0;

          // Only buf is checked; obj must not be null, because obj.GetType() is called next.
          if (buf == null)
          {
              // Short Buffer Exception
            return 1;
          }

          // Response trailers start present and the tag checks below may switch them off. The
          // resulting Present values are what Size uses later when it recounts the bytes.
          if (obj.GetType().BaseType == typeof(TPM_ORD_RESP_AUTH1))
          {
            ((TPM_ORD_RESP_AUTH1)obj).Trailer1.Present = true;
          }

          if (obj.GetType().BaseType == typeof(TPM_ORD_RESP_AUTH2))
          {
            ((TPM_ORD_RESP_AUTH2)obj).Trailer1.Present = true;
            ((TPM_ORD_RESP_AUTH2)obj).Trailer2.Present = true;
          }

          if ((obj.GetType().BaseType == typeof(TPM_ORD_REQ)) ||
             (obj.GetType().BaseType == typeof(TPM_ORD_RESP)) ||
             (obj.GetType().BaseType == typeof(TPM_ORD_REQ_AUTH1)) ||
             (obj.GetType().BaseType == typeof(TPM_ORD_RESP_AUTH1)) ||
             (obj.GetType().BaseType == typeof(TPM_ORD_RESP_AUTH2)) ||
             (obj.GetType().BaseType == typeof(TPM_ORD_REQ_AUTH2))  )
          {
	  // Header checks apply only when obj derives directly from one of the six ordinal bases.
	  // Other objects go straight to the field walk.
	  if (buf.Length < DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
	  {
	    return 1;
          }

          // lets sanity check the blob size
          BinaryReader rd = new BinaryReader(new MemoryStream(buf));
          // The header is read here separately from the field walk: a 2-byte tag, a 4-byte size
          // and a third 4-byte field, which for responses holds the return code compared with
          // TPM_SUCCESS below.
          tag = Swap.SwapUnsignedInt16(rd.ReadUInt16());
          size = Swap.SwapUnsignedInt32(rd.ReadUInt32());
          ordinal = Swap.SwapUnsignedInt32(rd.ReadUInt32());
          rd.Close();

          // The size in the header must equal the buffer length exactly. A header that claims 30
          // bytes inside a 34-byte buffer is rejected before any field is filled.
          if ( size != buf.Length)
          { 
            return 1;
          } 

          // A response with a non-success code is accepted only when its buffer holds nothing
          // beyond TPM_HEADER_SIZE bytes; a failed response with a body returns 1. Requests skip
          // this check.
          if ( ((obj.GetType().BaseType == typeof(TPM_ORD_RESP)) ||
               (obj.GetType().BaseType == typeof(TPM_ORD_RESP_AUTH1)) ||
               (obj.GetType().BaseType == typeof(TPM_ORD_RESP_AUTH2))
              ) && ( (ordinal != (uint)DataEnum.TPM_RETURN_CODE._TPM_RETURN_CODE.TPM_SUCCESS) && (size != DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)) 
             )
          {
            return 1;
          }

          // if the object tag is 0xC4 do not include Trailer1
          if ( (tag == (ushort)DataEnum.TPM_TAG._TPM_TAG.TPM_TAG_RSP_COMMAND) && (obj.GetType().BaseType == typeof(TPM_ORD_RESP_AUTH1)) )
          {
            // A TPM_ORD_RESP_AUTH1 response tagged TPM_TAG_RSP_COMMAND carries no session trailer,
            // so Trailer1 is neither read nor counted.
            RemoveTrailer1 = true;
	    ((TPM_ORD_RESP_AUTH1)obj).Trailer1.Present = false;
          }

          // if the object tag is 0xc5 do not include Trailer2
          if ( (tag == (ushort)DataEnum.TPM_TAG._TPM_TAG.TPM_TAG_RSP_AUTH1_COMMAND) && (obj.GetType().BaseType == typeof(TPM_ORD_RESP_AUTH2)) )
          {
            // A two-session response tagged TPM_TAG_RSP_AUTH1_COMMAND keeps Trailer1 and drops
            // Trailer2.
            RemoveTrailer2 = true;
	    ((TPM_ORD_RESP_AUTH2)obj).Trailer2.Present = false;
          }

          // if the object tag is 0xc4 do not include trailer1 or trailer2
          if ( (tag == (ushort)DataEnum.TPM_TAG._TPM_TAG.TPM_TAG_RSP_COMMAND) && (obj.GetType().BaseType == typeof(TPM_ORD_RESP_AUTH2)) )
          {
            // A two-session response tagged TPM_TAG_RSP_COMMAND drops both trailers.
            RemoveTrailer1 = true;
            RemoveTrailer2 = true;
	    ((TPM_ORD_RESP_AUTH1)obj).Trailer1.Present = false;
	    ((TPM_ORD_RESP_AUTH2)obj).Trailer2.Present = false;
          }
	}

          // convert from buffer to object
          BinaryReader buffer = new BinaryReader(new MemoryStream(buf));
          // The return value is ignored because the private ToObject fills obj's fields in place,
          // reading the buffer again from position 0. For a header-only error response the walk
          // stops once the stream is used up, and both checks below pass. The method then returns
          // 0, so a failed TPM response is not reported as a parse failure here.
          ToObject(buffer, obj);

          // see if size calculation is correct
          uint buffSize = Size(obj);
          if ( (obj.GetType().BaseType == typeof(TPM_ORD_RESP)) ||
               (obj.GetType().BaseType == typeof(TPM_ORD_RESP_AUTH1)) ||
               (obj.GetType().BaseType == typeof(TPM_ORD_RESP_AUTH2))
              )
          { 
            // Only successful responses are recounted. A success response of 40 bytes whose parsed
            // fields add up to 36 bytes returns 1.
            if ( (ordinal == (uint)DataEnum.TPM_RETURN_CODE._TPM_RETURN_CODE.TPM_SUCCESS) && (buffSize != buf.Length) )
            {
              removeTrailer1 = false;
              removeTrailer2 = false;
              return 1;
            }
          }
          // see if the entire buffer has been consumed
          if (buffer.BaseStream.Position != buffer.BaseStream.Length)
          {
            buffer.Close();
            removeTrailer1 = false;
            removeTrailer2 = false;
            return 1;
          }
	
          buffer.Close();
          // The flags are cleared here and on the failure returns after parsing, so flags set by
          // this call do not carry over to the next conversion.
          removeTrailer1 = false;
          removeTrailer2 = false;
          return 0;

        }

        /// <summary>
        /// Calculate the size of buffer from object.
        /// </summary>
        /// <param name="obj">object.</param>
        /// <returns>Size in UInt32 format.</returns>
        public static uint Size(object obj)
        {
            // A null object counts as 0 bytes. Otherwise the private overload walks the fields
            // with a running total that starts at 0.
            int iSize = 0;

            if (obj == null)
            {
                return (uint)iSize;
            }

            return (uint)Size(iSize, obj);

        }

        /// <summary>
        /// Convert from buffer to correct tpm key type.
        /// </summary>
        /// <param name="buffer">Buffer of key.</param>
        /// <param name="obj">Object.</param>
        /// <returns>Filled up tpm key object. 
        /// <exception cref="Exception">Exception.</exception>
        private static object HandleTpmKey(BinaryReader buffer, object obj)
        {

            // Peeks at the 2-byte tag to choose the concrete key class, then rewinds 2 bytes so
            // that class's parse starts where the peek started. Any tag other than 0x0101 is read
            // as TPM_KEY12, so the 0x0028 branch and the fallback give the same type.
            UInt16 tag = Swap.SwapUnsignedInt16(buffer.ReadUInt16());

            if (tag == 0x0028)
            {
                TPM_KEY12 newObj = new TPM_KEY12();
                buffer.BaseStream.Position -= 2;
                ToObject(buffer, newObj);
                // The new object is returned rather than written into obj, so the caller must
                // store the return value; the field walk in ToObject does this with SetValue.
                obj = newObj;
            }
            else
                if (tag == 0x0101)
                {
                    TPM_KEY newObj = new TPM_KEY();
                    buffer.BaseStream.Position -= 2;
                    ToObject(buffer, newObj);
                    obj = newObj;
                }
                else
                {
                    TPM_KEY12 newObj = new TPM_KEY12();
                    buffer.BaseStream.Position -= 2;
                    ToObject(buffer, newObj);
                    obj = newObj;
                }
            return obj;
        }

        /// <summary>
        /// Convert from buffer to correct tpm certify info type.
        /// </summary>
        /// <param name="buffer">Buffer of key.</param>
        /// <param name="obj">Object.</param>
        /// <returns>Filled up tpm key object. 
        /// <exception cref="Exception">Exception.</exception>
        private static object HandleTpmCertifyInfo(BinaryReader buffer, object obj)
        {

            // Tag 0x0029 selects TPM_CERTIFY_INFO2, and every other tag is read as
            // TPM_CERTIFY_INFO. The 2-byte rewind starts the chosen type's parse at the peeked
            // position.
            UInt16 tag = Swap.SwapUnsignedInt16(buffer.ReadUInt16());

            if (tag == 0x0029)
            {
                TPM_CERTIFY_INFO2 newObj = new TPM_CERTIFY_INFO2();
                buffer.BaseStream.Position -= 2;
                ToObject(buffer, newObj);
                obj = newObj;
            }
            else
            {
                TPM_CERTIFY_INFO newObj = new TPM_CERTIFY_INFO();
                buffer.BaseStream.Position -= 2;
                ToObject(buffer, newObj);
                obj = newObj;
            }
            return obj;
        }

        /// <summary>
        /// Convert from buffer to correct tpm pcr type.
        /// </summary>
        /// <param name="buffer">Buffer of key.</param>
        /// <param name="obj">Object.</param>
        /// <returns>Converted pcr type. 
        /// <exception cref="Exception">Exception.</exception>
        private static object HandleTpmPcrInfo(BinaryReader buffer, object obj)
        {
            // Tag 0x0006 selects TPM_PCR_INFO_LONG, and any other tag is read as TPM_PCR_INFO,
            // after the same 2-byte rewind.
            UInt16 tag = Swap.SwapUnsignedInt16(buffer.ReadUInt16());

            if (tag == 0x0006)
            {
                TPM_PCR_INFO_LONG newObj = new TPM_PCR_INFO_LONG();
                buffer.BaseStream.Position -= 2;
                ToObject(buffer, newObj);
                obj = newObj;
            }
            else
            {
                TPM_PCR_INFO newObj = new TPM_PCR_INFO();
                buffer.BaseStream.Position -= 2;
                ToObject(buffer, newObj);
                obj = newObj;
            }
            return obj;
        }

        /// <summary>
        /// Convert from buffer to correct tpm stored data type.
        /// </summary>
        /// <param name="buffer">Buffer of key.</param>
        /// <param name="obj">Object.</param>
        /// <returns>Converted stored data type. 
        /// <exception cref="Exception">Exception.</exception>
        private static object HandleTpmStoredData(BinaryReader buffer, object obj)
        {
            // Tag 0x0016 selects TPM_STORED_DATA12, and any other tag is read as TPM_STORED_DATA,
            // after the same 2-byte rewind.
            UInt16 tag = Swap.SwapUnsignedInt16(buffer.ReadUInt16());

            if (tag == 0x0016)
            {
                TPM_STORED_DATA12 newObj = new TPM_STORED_DATA12();
                buffer.BaseStream.Position -= 2;
                ToObject(buffer, newObj);
                obj = newObj;
            }
            else
            {
                TPM_STORED_DATA newObj = new TPM_STORED_DATA();
                buffer.BaseStream.Position -= 2;
                ToObject(buffer, newObj);
                obj = newObj;
            }
            return obj;
        }

        /// <summary>
        /// Sort fileinfo array into order with OrderAttribute.
        /// </summary>
        /// <param name="fiArray">FileInfo array.</param>
        public static void SortFieldInfo( FieldInfo[] fiArray)
        {
            // Looks for the first field that carries OrderAttribute. If no field has one, the
            // array keeps the order GetFields returned and no sort happens. One attributed field
            // is enough to sort the whole array with FieldInfoComparer, which then decides where
            // fields without the attribute go.
            int i;
            for ( i = 0; i < fiArray.Length ; i++)
            {
                OrderAttribute[] arrOrder = (OrderAttribute[])fiArray[i].GetCustomAttributes(typeof(OrderAttribute),false);
                if ( arrOrder.Length != 0 )
                {
                    break;
                }
            }
            // already sorted.
            if ( i == fiArray.Length )
                return;

            Array.Sort(fiArray, new FieldInfoComparer());
        }

        /// <summary>
        /// Get dynamic length field parameter.
        /// </summary>
        /// <param name="f">FieldInfo.</param>
        /// <param name="obj">Object.</param>
        /// <returns>Dynamic length of field.</returns>
        public static int GetLengthField(FieldInfo f, object obj)
        {
            // assume -1 as dynamic length
            // assume 0 as static length
            int iSize = 0;
            // Result meanings: 0 means no SizeAttribute, so the field is a single value or
            // structure; a positive number is a byte or element count; -1 means a variable count
            // whose length field is currently zero.
            FieldInfo lenField = null;
            // if it's a dynamic length field
            SizeAttribute[] arrSize = (SizeAttribute[])f.GetCustomAttributes(typeof(SizeAttribute), false);

            if (arrSize.Length == 0)
            {
                // do nothing;
            }
            else
            {
                if (arrSize[0].VariableSize != null)
                {

                    // The length field is found by the name stored in VariableSize, on the same
                    // object, including non-public fields. Only UInt32 and UInt16 length fields
                    // are read, so a length field of any other type leaves iSize at 0, which the
                    // next step turns into -1.
                    lenField = obj.GetType().GetField(arrSize[0].VariableSize, BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance);
                    if (lenField.FieldType == typeof(UInt32))
                    {
                        iSize = Convert.ToInt32((UInt32)lenField.GetValue(obj));
                    }

                    if (lenField.FieldType == typeof(UInt16))
                    {
                        iSize = Convert.ToInt32((UInt16)lenField.GetValue(obj));
                    }

	                // A zero count becomes -1 so that callers can tell it apart from a field with
	                // no SizeAttribute. With VariableSize naming a UInt32 field holding 20 the
	                // result is 20; if that field holds 0 the result is -1, and ToObject then
	                // skips reading the array.
	                if (iSize == 0)
	                {
	                  iSize = iSize - 1;
	                }
                }
                else
                {
                    lenField = null;
                    // FixedSize is returned as it is, so a FixedSize of 0 looks the same to
                    // callers as a field with no SizeAttribute.
                    iSize = arrSize[0].FixedSize;
                }
            }
            return iSize;
        }

        // Convert basic type into buffer.
        private static void BasicTypeToBuffer(MemoryStream buffer, object obj)
        {

            // Dispatches on the runtime type. Each number goes through the matching Swap helper
            // before BitConverter turns it into bytes, and number arrays are written element by
            // element in index order. A byte array is copied unchanged with no length prefix, so
            // readers get its length from a separate length field. Any other type writes nothing.
            if (obj.GetType() == typeof(UInt16))
            {
                buffer.Write(BitConverter.GetBytes(Swap.SwapUnsignedInt16((UInt16)obj)), 0, 2);
            }
            else
                if (obj.GetType() == typeof(UInt32))
                {
                    buffer.Write(BitConverter.GetBytes(Swap.SwapUnsignedInt32((UInt32)obj)), 0, 4);
                }
                else
                    if (obj.GetType() == typeof(UInt64))
                    {
                        buffer.Write(BitConverter.GetBytes(Swap.SwapUnsignedInt64((UInt64)obj)), 0, 8);
                    }
                    else
                        if (obj.GetType() == typeof(Byte))
                        {
                            buffer.WriteByte((Byte)obj);
                        }
                        else
                            if (obj.GetType() == typeof(Byte[]))
                            {
                                if (obj != null)
                                {
                                    buffer.Write((byte[])obj, 0, ((byte[])obj).Length);
                                }
                            }
                            else
                                if (obj.GetType() == typeof(UInt16[]))
                                {
                                    if (obj != null)
                                    {
                                        for (int i = 0; i < ((UInt16[])obj).Length; i++)
                                        {
                                            buffer.Write(BitConverter.GetBytes(Swap.SwapUnsignedInt16(((UInt16[])obj)[i])), 0, 2);
                                        }
                                    }
                                }
                                else
                                    if (obj.GetType() == typeof(UInt32[]))
                                    {
                                        if (obj != null)
                                        {
                                            for (int i = 0; i < ((UInt32[])obj).Length; i++)
                                            {
                                                buffer.Write(BitConverter.GetBytes(Swap.SwapUnsignedInt32(((UInt32[])obj)[i])), 0, 4);
                                            }
                                        }
                                    }
                                    else
                                        if (obj.GetType() == typeof(UInt64[]))
                                        {
                                            if (obj != null)
                                            {
                                                for (int i = 0; i < ((UInt64[])obj).Length; i++)
                                                {
                                                    buffer.Write(BitConverter.GetBytes(Swap.SwapUnsignedInt64(((UInt64[])obj)[i])), 0, 8);
                                                }
                                            }
                                        }
                                        else
                                            obj = null;

        }


        /// <summary>
        /// Deserialize basic type from buffer
        /// </summary>
        /// <param name="buffer">Buffer.</param>
        /// <param name="type">Basic type to read.</param> 
        private static object BasicTypeToObject(BinaryReader buffer, Type type)
        {
            // Handles only UInt16, UInt32 and UInt64 and returns null for any other type. Its
            // callers in this class (ToUInt16, ToUInt32, ToUInt64) always pass one of these three,
            // so their unboxing casts always receive a value.
            object obj = null;
            if (type == typeof(UInt16))
            {
                obj = (Swap.SwapUnsignedInt16(buffer.ReadUInt16()));
            }
            else
                if (type == typeof(UInt32))
                {
                    obj = (Swap.SwapUnsignedInt32(buffer.ReadUInt32()));

                }
                else
                    if (type == typeof(UInt64))
                    {
                        obj = (Swap.SwapUnsignedInt64(buffer.ReadUInt64()));
                    }
                    else
                        obj = null;

            return obj;
        }

        /// <summary>
        /// Calculate the size of buffer from object.
        /// </summary>
        /// <param name="size">Initial size of structure </param>
        /// <param name="obj">Object.</param>
        /// <returns>Size in UInt32 format.</returns>
        private static int Size(int size, object obj)
        {
            // Adds the wire size of every field without BypassAttribute to the running total and
            // recurses into nested structures. Numbers add 2, 4, 8 or 1 bytes, and arrays add
            // their current length times the element size, ignoring any SizeAttribute length
            // field; null arrays add nothing. A structure with a UInt16, a UInt32 and a 20-byte
            // byte[] counts 2 + 4 + 20 = 26.
            foreach (FieldInfo fi in obj.GetType().GetFields(BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.GetField | BindingFlags.SetField))
            {
                BypassAttribute[] arrBypass = (BypassAttribute[])fi.GetCustomAttributes(typeof(BypassAttribute), false);

                if (arrBypass.Length == 0)
                {
                    if (fi.FieldType == typeof(UInt16))
                    {
                        size += 2;
                    }
                    else
                        if (fi.FieldType == typeof(UInt32))
                        {
                            size += 4;
                        }
                        else
                            if (fi.FieldType == typeof(UInt64))
                            {
                                size += 8;
                            }
                            else
                                if (fi.FieldType == typeof(Byte))
                                {
                                    size += 1;
                                }
                                else
                                    if (fi.FieldType == typeof(Byte[]))
                                    {
                                        if (fi.GetValue(obj) != null)
                                            size += ((byte[])fi.GetValue(obj)).Length;
                                    }
                                    else
                                        if (fi.FieldType == typeof(UInt16[]))
                                        {
                                            if (fi.GetValue(obj) != null)
                                                size += ((UInt16[])fi.GetValue(obj)).Length * 2;
                                        }
                                        else
                                            if (fi.FieldType == typeof(UInt32[]))
                                            {
                                                if (fi.GetValue(obj) != null)
                                                    size += ((UInt32[])fi.GetValue(obj)).Length * 4;
                                            }
                                            else
                                                if (fi.FieldType == typeof(UInt64[]))
                                                {
                                                    if (fi.GetValue(obj) != null)
                                                        size += ((UInt64[])fi.GetValue(obj)).Length * 8;
                                                }
                                                else
                                                {
			          // Structure fields use the same three-way split on GetLengthField as the
			          // private ToBuffer, so the counted size follows the same rules as the
			          // written bytes.
			          int tmpSize = GetLengthField(fi,obj);
			
                                                // not dynamic
			          if (tmpSize == 0)
                                                {

                                                        // A trailer field is left out when its removal flag
                                                        // is set. Any field whose type derives from
                                                        // TPM_TRAILER_GEN is also left out when its Present
                                                        // is false. This Present check exists only here; the
                                                        // read and write walks rely on the flags alone.
                                                        if ( !((fi.FieldType == typeof(TPM_TRAILER_REQ_AUTH1)) && RemoveTrailer1 ) &&
                                                             !((fi.FieldType == typeof(TPM_TRAILER_REQ_AUTH2)) && RemoveTrailer2 ) &&
                                                             !((fi.FieldType == typeof(TPM_TRAILER_RESP_AUTH1)) && RemoveTrailer1 ) &&
                                                             !((fi.FieldType == typeof(TPM_TRAILER_RESP_AUTH2)) && RemoveTrailer2 ) &&
                                                             !((fi.FieldType.IsSubclassOf(typeof(TPM_TRAILER_GEN))) && !((TPM_TRAILER_GEN)fi.GetValue(obj)).Present) )
                                                        {
				    if (fi.GetValue(obj) != null)
                                                                size = Size(size, fi.GetValue(obj));
                                                        }
			          }
			
			          // a dynamic size type
			
			          else
				          if (tmpSize == -1)
				          {
				            // With -1 the field counts as one nested object, if it holds one.
				            if (fi.GetValue(obj) != null)
				            {
				              size = Size(size, fi.GetValue(obj));
				            }	
                                                    }
				          else
				          {
				            // A positive count casts the field value to object[] and counts its
				            // first tmpSize elements. The array must therefore have a reference
				            // element type and hold at least that many entries. A count of 3 sums
				            // elements 0, 1 and 2 and ignores any later entries.
				            for (int i = 0; i < tmpSize; i++)
				            {
				              size = Size(size, ((object[])fi.GetValue(obj))[i]);
				            }
                                                    }
                        }
                }
            }
            return size;

        }

        /// <summary>
        /// Convert from buffer to object
        /// </summary>
        /// <param name="buffer">Buffer.</param>
        /// <param name="obj">Object to fill up.</param>
        /// <returns>Filled up object of type obj.</returns>
        /// <exception cref="UnInitializedVariableException">Uninitialized variable exception.</exception>
        /// <exception cref="FieldAccessException">Parameter is not of the desired type.</exception>
        /// <exception cref="TargetException">object is not an instance of type specified aboved.</exception>
        /// <exception cref="EndOfStreamException">End of stream occured.</exception>
        /// <exception cref="MemberAccessException">Size field doesn't exist.</exception>
        private static object ToObject(BinaryReader buffer, object obj)
        {

            try
            {
                // For these four generic types the concrete class depends on the tag in the data.
                // The Handle methods parse into a new object and return it, leaving obj itself
                // unfilled.
                if (obj.GetType() == typeof(TPM_KEY_GEN))
                {
                    return HandleTpmKey(buffer, obj);

                }

                if (obj.GetType() == typeof(TPM_PCR_GEN))
                {
                    return HandleTpmPcrInfo(buffer, obj);
                }

                if (obj.GetType() == typeof(TPM_STORED_GEN))
                {
                    return HandleTpmStoredData(buffer, obj);
                }

                if (obj.GetType() == typeof(TPM_CERTIFY_INFO_GEN))
                {
                    return HandleTpmCertifyInfo(buffer, obj);
                }

                // Fields are read in SortFieldInfo order, so a length field must sort before the
                // array it sizes; GetLengthField reads that length from obj after it has been
                // filled.
                FieldInfo[] fields = obj.GetType().GetFields(BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance);

                SortFieldInfo(fields);

                foreach (FieldInfo fi in fields)
                {
                    // Running out of data between fields ends the parse without an error and
                    // leaves the remaining fields unchanged; this is how a header-only error
                    // response fills only part of a response object.
                    if (buffer.BaseStream.Position == buffer.BaseStream.Length)
                    {
                        // no more data to put in anymore, we are finished
                        return obj;
                    }

                    BypassAttribute[] arrBypass = (BypassAttribute[])fi.GetCustomAttributes(typeof(BypassAttribute), false);

                    // if not bypass;
                    if (arrBypass.Length == 0)
                    {
                        // basic type :: Byte, UInt16, UInt32, UInt64
                        if (fi.FieldType == typeof(UInt16))
                        {
                            // Numbers are read with BinaryReader and passed through the same Swap
                            // helper that the private ToBuffer uses when writing.
                            fi.SetValue(obj, Swap.SwapUnsignedInt16(buffer.ReadUInt16()));
                        }
                        else
                        if (fi.FieldType == typeof(UInt32))
                        {
                            fi.SetValue(obj, Swap.SwapUnsignedInt32(buffer.ReadUInt32()));
                        }
                        else
                        if (fi.FieldType == typeof(UInt64))
                        {
                            fi.SetValue(obj, Swap.SwapUnsignedInt64(buffer.ReadUInt64()));
                        }
                        else
                                                    if (fi.FieldType == typeof(Byte))
                        {
                            fi.SetValue(obj, buffer.ReadByte());
                        }
                        else
                        if (fi.FieldType == typeof(byte[]))
                        {
                            // The count comes from the length field already read into obj. A -1
                            // (zero count) skips the field and keeps its existing value, while 0
                            // (no SizeAttribute) stores an empty array. A length field of 20 reads
                            // exactly 20 bytes, and fewer remaining bytes throw
                            // EndOfStreamException.
                            int iLen = GetLengthField(fi, obj);
                            if ( iLen >= 0)
                            {
                                byte[] temp = buffer.ReadBytes(iLen);
	                                if (temp.Length != iLen)
	                                        throw new EndOfStreamException("Buffer too short for object");
                                fi.SetValue(obj, temp);
                                }
                        }
                        else
                        if (fi.FieldType == typeof(UInt32[]))
                        {
                            // Reads iLen elements of 4 bytes each; a short stream makes ReadUInt32
                            // throw EndOfStreamException, which the catch below turns into a
                            // partly filled result.
                            int iLen = GetLengthField(fi, obj);
                            if ( iLen >= 0)
                            {
                                UInt32[] temp = new UInt32[iLen];
                                for (int i = 0; i < iLen; i++)
                                {
                                    temp[i] = Swap.SwapUnsignedInt32(buffer.ReadUInt32());
                                }
                                fi.SetValue(obj, temp);                                
                                }
                        }
                        else
                        if (fi.FieldType == typeof(UInt16[]))
                        {
                            // Same pattern as the UInt32 arrays, with 2 bytes per element.
                            int iLen = GetLengthField(fi, obj);
                            if ( iLen >= 0)
                            {
                                UInt16[] temp = new UInt16[iLen];
                                for (int i = 0; i < iLen; i++)
                                {
                                    temp[i] = Swap.SwapUnsignedInt16(buffer.ReadUInt16());
                                }
                                fi.SetValue(obj, temp);
                            }
                        }
                        else
                        if (fi.FieldType == typeof(UInt64[]))
                        {
                            // Same pattern, with 8 bytes per element.
                            int iLen = GetLengthField(fi, obj);
                            if ( iLen >= 0)
                            {
                                UInt64[] temp = new UInt64[iLen];
                                for (int i = 0; i < iLen; i++)
                                {
                                    temp[i] = Swap.SwapUnsignedInt64(buffer.ReadUInt64());
                                }
                                fi.SetValue(obj, temp);
                            }
                        }

                        else // structure
                        {
	                        
	                        // Only fixed structures, those with no SizeAttribute or with FixedSize
	                        // 0, can be parsed here. A structure field with a count throws, and
	                        // the general handler below returns null.
	                        int tmpSize = GetLengthField(fi,obj);
	
	                        // not dynamic
	                        if (tmpSize == 0)
                            {
	
	                            // Trailers are skipped by the removal flags alone; Present is not
	                            // checked while reading.
	                            if ( !((fi.FieldType == typeof(TPM_TRAILER_REQ_AUTH1)) && RemoveTrailer1 ) &&
	                                 !((fi.FieldType == typeof(TPM_TRAILER_REQ_AUTH2)) && RemoveTrailer2 ) &&
	                                 !((fi.FieldType == typeof(TPM_TRAILER_RESP_AUTH1)) && RemoveTrailer1 ) &&
	                                 !((fi.FieldType == typeof(TPM_TRAILER_RESP_AUTH2)) && RemoveTrailer2 ) )
	                            {
	                                // The nested result replaces the field, which is how a generic
	                                // key, PCR, stored-data or certify-info field ends up holding
	                                // the concrete class chosen from the tag. If the field is
	                                // null, the nested call fails on GetType and returns null, so
	                                // the field stays null.
	                                fi.SetValue(obj, ToObject(buffer, fi.GetValue(obj)));
	                            }
	                        }
	
	                        else // not possible
	                            		throw new Exception("Unrecognized object?");
	                    }
	                }
	            }
	            return obj;
            }
            catch (EndOfStreamException eosExp)
            {
                // A short buffer is not rethrown: the message goes to the console and the object
                // is returned with the fields read so far.
                Console.WriteLine("EndOfStreamException : {0}", eosExp.Message);
                return obj;
            }

            catch (FieldAccessException fAccExp)
            {
                // Every other failure prints a message and returns null. A nested field then
                // becomes null through SetValue, and the public ToObject ignores the top-level
                // return value.
                Console.WriteLine("FieldAccessException : {0}", fAccExp.Message);
                return null;
            }
            catch (TargetException tExp)
            {
                Console.WriteLine("TargetException : {0}", tExp.Message);
                return null;
            }
            catch (ExecutionEngineException eeExp)
            {
                Console.WriteLine("ExecutionEngineException : {0}", eeExp.Message);
                return null;
            }
            catch (MemberAccessException maExp)
            {
                Console.WriteLine("MemberAccessException : {0}", maExp.Message);
                return null;
            }
            catch (Exception exp)
            {
                Console.WriteLine("Exception : {0}", exp.Message);
                return null;
            }
        }

        /// <summary>
        /// Convert from object to buffer.
        /// </summary>
        /// <param name="buffer">Memory stream buffer.</param>
        /// <param name="obj">Object.</param>
        /// <returns>Converted buffer.</returns>
        /// <exception cref="FieldAccessException">Parameter is not of the desired type.</exception>
        /// <exception cref="TargetException">object is not an instance of type specified aboved.</exception>
        /// <exception cref="MemberAccessException">Size field doesn't exist.</exception>
        private static byte[] ToBuffer(MemoryStream buffer, object obj)
        {
            try
            {
                // Basic values, including elements reached through a count, are written directly.
                // The returned array is the whole stream, so the return values of nested calls are
                // discarded and only the outermost result is used.
                if (obj.GetType() == typeof(Byte) ||
                    obj.GetType() == typeof(UInt16) ||
                    obj.GetType() == typeof(UInt32) ||
                    obj.GetType() == typeof(UInt64) ||
                    obj.GetType() == typeof(Byte[]) ||
                    obj.GetType() == typeof(UInt16[]) ||
                    obj.GetType() == typeof(UInt32[]) ||
                    obj.GetType() == typeof(UInt64[]))
                {
                    BasicTypeToBuffer(buffer, obj);
                    return buffer.ToArray();
                }

                // Fields are written in SortFieldInfo order, the same order ToObject reads them,
                // so a length field stays ahead of the data it counts.
                FieldInfo[] fields = obj.GetType().GetFields(BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.GetField | BindingFlags.SetField);

                SortFieldInfo(fields);

                foreach (FieldInfo fi in fields)
                {
                    BypassAttribute[] arrBypass = (BypassAttribute[])fi.GetCustomAttributes(typeof(BypassAttribute), false);

                    if (arrBypass.Length == 0)
                    {

                        // basic type :: Byte, UInt16, UInt32, UInt64
                        if (fi.FieldType == typeof(UInt16))
                        {
                            buffer.Write(BitConverter.GetBytes(Swap.SwapUnsignedInt16((UInt16)fi.GetValue(obj))), 0, 2);
                        }
                        else
                        if (fi.FieldType == typeof(UInt32))
                        {
                            buffer.Write(BitConverter.GetBytes(Swap.SwapUnsignedInt32((UInt32)fi.GetValue(obj))), 0, 4);
                        }
                        else
                        if (fi.FieldType == typeof(UInt64))
                        {
                            buffer.Write(BitConverter.GetBytes(Swap.SwapUnsignedInt64((UInt64)fi.GetValue(obj))), 0, 8);
                        }
                        else
                        if (fi.FieldType == typeof(Byte))
                        {
                            buffer.WriteByte((Byte)fi.GetValue(obj));
                        }


                        else
                        if (fi.FieldType == typeof(Byte[]))
                        {
                            // A null byte array writes nothing, and no length is written with it;
                            // the matching length field is serialized separately as an ordinary
                            // number.
                            if (fi.GetValue(obj) != null)
                            {
                            buffer.Write((byte[])fi.GetValue(obj), 0, ((byte[])fi.GetValue(obj)).Length);
                        }
                        }

                        else
                        if (fi.FieldType == typeof(UInt16[]))
                        {
                            if (fi.GetValue(obj) != null)
                            {
                            for (int i = 0; i < ((UInt16[])fi.GetValue(obj)).Length; i++)
                            {
                                    buffer.Write(BitConverter.GetBytes(Swap.SwapUnsignedInt16(((UInt16[])fi.GetValue(obj))[i])), 0, 2);
                            }
                        }
                        }
                        else
                        if (fi.FieldType == typeof(UInt32[]))
                        {
                            if (fi.GetValue(obj) != null)
                            {
                            for (int i = 0; i < ((UInt32[])fi.GetValue(obj)).Length; i++)
                            {
                                    buffer.Write(BitConverter.GetBytes(Swap.SwapUnsignedInt32(((UInt32[])fi.GetValue(obj))[i])), 0, 4);
                            }
                        }
                        }
                        else
                        if (fi.FieldType == typeof(UInt64[]))
                        {
                            if (fi.GetValue(obj) != null)
                            {
                                for (int i = 0; i < ((UInt64[])fi.GetValue(obj)).Length; i++)
                                {
                                    buffer.Write(BitConverter.GetBytes(Swap.SwapUnsignedInt64(((UInt64[])fi.GetValue(obj))[i])), 0, 8);
                                }
                            }
                        }
                        else// structure
                        {
	                        // A result of 0 writes the nested object unless it is a removed
	                        // trailer. A result of -1 writes the value as one object when it is
	                        // not null, and a positive count writes that many elements of the
	                        // object[] value.
	                        int tmpSize = GetLengthField(fi,obj);
	
	                        // not dynamic
	                        if (tmpSize == 0)
                            {
	
	                        // Trailers are skipped by the removal flags only. Present is checked
	                        // only by Size, so a trailer whose Present was set false by hand, with
	                        // no flag set, is still written.
	                        if ( !((fi.FieldType == typeof(TPM_TRAILER_REQ_AUTH1)) && RemoveTrailer1 ) &&
	                             !((fi.FieldType == typeof(TPM_TRAILER_REQ_AUTH2)) && RemoveTrailer2 ) &&
	                             !((fi.FieldType == typeof(TPM_TRAILER_RESP_AUTH1)) && RemoveTrailer1 ) &&
	                             !((fi.FieldType == typeof(TPM_TRAILER_RESP_AUTH2)) && RemoveTrailer2 ) )
	                        {
                                // A null nested value makes the recursive call fail on GetType;
                                // its catch returns null, the result is ignored, and nothing is
                                // written for that field.
                                ToBuffer(buffer, fi.GetValue(obj));
	                    }
	                }
	
	                // a dynamic size type
	
	                else
		                if (tmpSize == -1)
		                {
		                    if (fi.GetValue(obj) != null)
		                    {
			                ToBuffer(buffer, fi.GetValue(obj));
		                }       
		              }
		              
		                else
		                {
			                // A count of 2 writes elements 0 and 1 of the object[] value, each
			                // through its own recursive walk.
			                for (int i = 0; i < tmpSize; i++)
			                {
		                        ToBuffer(buffer, ((object[])fi.GetValue(obj))[i]);
		                    }
		                }
		                }
		            }
		        }

                return buffer.ToArray();
            }
            catch (FieldAccessException fAccExp)
            {
                // Failures print a message and return null. In a nested call that null is ignored
                // and the walk goes on with the next field, so the outer result can lack that
                // field's bytes.
                Console.WriteLine("FieldAccessException : {0}", fAccExp.Message);
                return null;
            }
            catch (TargetException tExp)
            {
                Console.WriteLine("TargetException : {0}", tExp.Message);
                return null;
            }
            catch (ExecutionEngineException eeExp)
            {
                Console.WriteLine("ExecutionEngineException : {0}", eeExp.Message);
                return null;
            }
            catch (MemberAccessException maExp)
            {
                Console.WriteLine("MemberAccessException : {0}", maExp.Message);
                return null;
            }
            catch (Exception exp)
            {
                Console.WriteLine("Exception : {0}", exp.Message);
                return null;
            }
        }


        /// <summary>
        /// Obtain or set whether trailer in request is to be removed.
        /// </summary>
        public static bool DontRemoveTrailer
        {
            // Read only at the start of ToBuffer(object, bool); it keeps its value across
            // conversions until a caller changes it.
            get
            {
                return dontRemoveTrailers;
            }
            set
            {
                dontRemoveTrailers = value;
            }
        }

        /// <summary>
        /// Obtain or set whether trailer1 in request is to be removed.
        /// </summary>
        public static bool RemoveTrailer1
        {
            // The public conversions set this from the header tag and the field walks read it. A
            // value set by hand before a conversion is cleared when that conversion ends, unless
            // ToBuffer returns early on a null object.
            get
            {
                return removeTrailer1;
            }
            set
            {
                removeTrailer1 = value;
            }
        }

        /// <summary>
        /// Obtain or set whether trailer2 in request is to be removed.
        /// </summary>
        public static bool RemoveTrailer2
        {
            // Same lifecycle as RemoveTrailer1, but it applies to the second trailer types.
            get
            {
                return removeTrailer2;
            }
            set
            {
                removeTrailer2 = value;
            }
        }

    }

}
