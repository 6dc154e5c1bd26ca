/*
 * Checks Pack in both directions on hand-built TPM 1.2 byte strings. ToBuffer must yield the exact
 * header, body and auth trailer bytes of a request. ToObject must fill a response from bytes,
 * returning 0 when it accepts the layout and 1 when it refuses it, while the TPM's own result
 * lands in ReturnCode.
 */
using System.Linq;
using TpmOrdinals;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Ordinals.Request;
using TpmOrdinals.Ordinals.Response;
using TpmOrdinals.Utils;
using Xunit;

namespace Security.Tests
{
    // Pack turns requests into TPM 1.2 wire bytes and answers back into objects.
    public class PackTests
    {
        /// <summary>
        /// Returns n copies of b, used for the 20-byte nonce and auth fields.
        /// </summary>
        static byte[] Fill(byte b, int n) { return Enumerable.Repeat(b, n).ToArray(); }

        [Fact]
        public void Request_IsPackedAsTpm12Bytes()
        {
            // The header is a 2-byte tag, a 4-byte big-endian total size (0x0E, the 14 bytes here)
            // and a 4-byte ordinal. PcrIndex 3 follows as four big-endian bytes.
            TPM_PCRReadReq req = new TPM_PCRReadReq();
            req.PcrIndex = 3;
            Assert.Equal(new byte[] { 0x00, 0xC1, 0, 0, 0, 0x0E, 0, 0, 0, 0x15, 0, 0, 0, 3 },
                         Pack.ToBuffer(req, true));
        }

        [Fact]
        public void AuthorisedRequest_WritesTrailerAfterBody()
        {
            TPM_OwnerClearReq req = new TPM_OwnerClearReq();
            req.Trailer1 = new TPM_TRAILER_REQ_AUTH1(0x01020304, new TPM_NONCE(Fill(0xEE, 20)),
                new TPM_NONCE(Fill(0xAA, 20)), 1, new TPM_AUTHDATA(Fill(0xBB, 20)));

            // The expected length 55 is 10 header bytes + 4 auth handle + 20 nonce (the 0xAA one;
            // the 0xEE nonce is not written) + 1 continue byte + 20 auth bytes, so this request
            // has no body of its own.
            byte[] expected = new byte[] { 0x00, 0xC2, 0, 0, 0, 55, 0, 0, 0, 0x5B, 1, 2, 3, 4 }
                .Concat(Fill(0xAA, 20)).Concat(new byte[] { 1 }).Concat(Fill(0xBB, 20)).ToArray();
            Assert.Equal(expected, Pack.ToBuffer(req, true));

            // A request sent with the no-auth tag leaves its trailer out.
            req.Tag = (ushort)TpmOrdinals.DataEnum.TPM_TAG._TPM_TAG.TPM_TAG_RQU_COMMAND;
            // Only the 10 header bytes remain.
            Assert.Equal(10, Pack.ToBuffer(req, true).Length);

            // A refused no-auth answer leaves the next authorised request's trailer in place.
            Assert.Equal(1u, Pack.ToObject(new byte[] { 0x00, 0xC4, 0, 0, 0, 11, 0, 0, 0, 0, 0 }, new TPM_OwnerClearResp()));
            req.Tag = (ushort)TpmOrdinals.DataEnum.TPM_TAG._TPM_TAG.TPM_TAG_RQU_AUTH1_COMMAND;
            Assert.Equal(expected, Pack.ToBuffer(req, true));
        }

        [Fact]
        public void DelegateBlob_KeepsWholeAreasUnderTheOwnerBlobTag()
        {
            // An empty blob already begins with the 0x002A tag.
            Assert.Equal(new byte[] { 0x00, 0x2A }, Pack.ToBuffer(new TPM_DELEGATE_BLOB()).Take(2).ToArray());

            // The blob is built as the tag, a packed empty public part and a 20-byte zero digest,
            // then two length-prefixed areas of 2 and 3 bytes. Repacking the parsed blob must give
            // back every byte, so both areas are kept whole.
            byte[] blob = new byte[] { 0x00, 0x2A }.Concat(Pack.ToBuffer(new TPM_DELEGATE_PUBLIC())).Concat(Fill(0, 20))
                .Concat(new byte[] { 0, 0, 0, 2, 1, 2, 0, 0, 0, 3, 3, 4, 5 }).ToArray();
            TPM_DELEGATE_BLOB parsed = new TPM_DELEGATE_BLOB();
            Assert.Equal(0u, Pack.ToObject(blob, parsed));
            Assert.Equal(blob, Pack.ToBuffer(parsed));
        }

        [Fact]
        public void Response_IsParsedIntoFieldsOrReturnCode()
        {
            byte[] digest = Enumerable.Range(1, 20).Select(i => (byte)i).ToArray();
            TPM_PCRReadResp resp = new TPM_PCRReadResp();
            byte[] answer = new byte[] { 0x00, 0xC4, 0, 0, 0, 30, 0, 0, 0, 0 }.Concat(digest).ToArray();
            Assert.Equal(0u, Pack.ToObject(answer, resp));
            Assert.Equal(digest, resp.OutDigest.Digest);
            Assert.Equal(0u, resp.ReturnCode);

            TPM_PCRReadResp error = new TPM_PCRReadResp();
            // A 10-byte answer with return code 2 still parses (0), and the TPM's code is kept
            // apart from the parse result.
            Assert.Equal(0u, Pack.ToObject(new byte[] { 0x00, 0xC4, 0, 0, 0, 10, 0, 0, 0, 0x02 }, error));
            Assert.Equal(2u, error.ReturnCode);

            // A size word that disagrees with the length, or a body after an error code, is refused.
            Assert.Equal(1u, Pack.ToObject(answer.Take(29).ToArray(), new TPM_PCRReadResp()));
            // Return code 2, still followed by the 20 digest bytes.
            answer[9] = 0x02;
            Assert.Equal(1u, Pack.ToObject(answer, new TPM_PCRReadResp()));
        }
    }
}
