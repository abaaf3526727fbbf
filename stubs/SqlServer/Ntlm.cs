// Stand-in for SQL Server: the server side of the NTLM handshake (raw or inside SPNEGO) that SqlClient sends for
// Integrated Security=True. It is no sign-in service: it answers with a well-formed challenge so that the client
// can go on, reads the user name from the client's answer, and admits the login.
using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;

namespace SqlServerStandIn
{
    static class Ntlm
    {
        static readonly byte[] Signature = Encoding.ASCII.GetBytes("NTLMSSP\0");
        static readonly byte[] NtlmOid = { 0x06, 0x0A, 0x2B, 0x06, 0x01, 0x04, 0x01, 0x82, 0x37, 0x02, 0x02, 0x0A };

        static int Find(byte[] b)
        {
            for (int i = 0; i + Signature.Length <= b.Length; i++)
            {
                int k = 0;
                while (k < Signature.Length && b[i + k] == Signature[k]) k++;
                if (k == Signature.Length) return i;
            }
            return -1;
        }

        /// <summary>The server's token for the client's first token (NTLM NEGOTIATE, raw or as SPNEGO NegTokenInit).</summary>
        public static byte[] Challenge(byte[] token)
        {
            int at = Find(token);
            uint clientFlags = at >= 0 && token.Length >= at + 16 ? BitConverter.ToUInt32(token, at + 12) : 0xE2088297;
            uint flags = 0x00000001 | 0x00000004 | 0x00000200 | 0x00008000 | 0x00010000 | 0x00800000 | 0x02000000
                         | (clientFlags & (0x00000010u | 0x00000020u | 0x00080000u | 0x20000000u | 0x40000000u | 0x80000000u));
            string host = Environment.MachineName.ToUpperInvariant(), domain = "WORKGROUP";
            var targetName = Encoding.Unicode.GetBytes(domain);
            var info = new MemoryStream();
            var iw = new BinaryWriter(info);
            void Av(ushort id, byte[] v) { iw.Write(id); iw.Write((ushort)v.Length); iw.Write(v); }
            Av(2, Encoding.Unicode.GetBytes(domain));
            Av(1, Encoding.Unicode.GetBytes(host));
            Av(4, Encoding.Unicode.GetBytes(domain.ToLowerInvariant()));
            Av(3, Encoding.Unicode.GetBytes(host.ToLowerInvariant()));
            Av(7, BitConverter.GetBytes(DateTime.UtcNow.ToFileTimeUtc()));
            Av(0, new byte[0]);
            var targetInfo = info.ToArray();
            var challenge = new byte[8];
            using (var rng = RandomNumberGenerator.Create()) rng.GetBytes(challenge);

            var ms = new MemoryStream();
            var w = new BinaryWriter(ms);
            w.Write(Signature);
            w.Write(2);
            w.Write((ushort)targetName.Length); w.Write((ushort)targetName.Length); w.Write(56);
            w.Write(flags);
            w.Write(challenge);
            w.Write(0L);
            w.Write((ushort)targetInfo.Length); w.Write((ushort)targetInfo.Length); w.Write(56 + targetName.Length);
            w.Write(new byte[] { 6, 1, 0xB1, 0x1D, 0, 0, 0, 15 });   // version 6.1.7601, NTLM revision 15
            w.Write(targetName);
            w.Write(targetInfo);
            var ntlm = ms.ToArray();
            if (at == 0) return ntlm;

            // SPNEGO NegTokenResp: accept-incomplete, mechanism NTLM, the challenge as responseToken
            var inner = Concat(Der(0xA0, new byte[] { 0x0A, 0x01, 0x01 }), Der(0xA1, NtlmOid), Der(0xA2, Der(0x04, ntlm)));
            return Der(0xA1, Der(0x30, inner));
        }

        /// <summary>DOMAIN\user from the client's NTLM AUTHENTICATE message, if it holds one.</summary>
        public static string UserOf(byte[] token)
        {
            int at = Find(token);
            if (at < 0 || token.Length < at + 44 || BitConverter.ToInt32(token, at + 8) != 3) return null;
            string Field(int f)
            {
                int len = BitConverter.ToUInt16(token, at + f), off = BitConverter.ToInt32(token, at + f + 4);
                return len > 0 && at + off + len <= token.Length ? Encoding.Unicode.GetString(token, at + off, len) : "";
            }
            string domain = Field(28), user = Field(36);
            return user.Length == 0 ? null : domain.Length > 0 ? domain + "\\" + user : user;
        }

        static byte[] Der(byte tag, byte[] body)
        {
            var ms = new MemoryStream();
            ms.WriteByte(tag);
            int n = body.Length;
            if (n < 0x80) ms.WriteByte((byte)n);
            else if (n < 0x100) { ms.WriteByte(0x81); ms.WriteByte((byte)n); }
            else { ms.WriteByte(0x82); ms.WriteByte((byte)(n >> 8)); ms.WriteByte((byte)n); }
            ms.Write(body, 0, n);
            return ms.ToArray();
        }

        static byte[] Concat(params byte[][] parts)
        {
            var ms = new MemoryStream();
            foreach (var p in parts) ms.Write(p, 0, p.Length);
            return ms.ToArray();
        }
    }
}
