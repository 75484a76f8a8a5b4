// A stand-in for the LibAPNG library (APNG frame reader), because no package served here provides it.
// Written from the PNG and APNG specifications with only the members UC_PictureBox calls: it splits an
// APNG file into its chunks, reads IHDR, acTL and each frame's fcTL, and gives every frame as a
// standalone PNG stream (IHDR with the frame's size, the image's PLTE/tRNS, the frame's IDAT/fdAT data, IEND).
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace LibAPNG
{
    public enum DisposeOps : byte { None = 0, Background = 1, Previous = 2 }
    public enum BlendOps : byte { Source = 0, Over = 1 }

    internal sealed class Chunk
    {
        public string Type;
        public byte[] Data;
        public Chunk(string type, byte[] data) { Type = type; Data = data; }

        internal static uint ReadUInt32(byte[] b, int i) =>
            (uint)(b[i] << 24 | b[i + 1] << 16 | b[i + 2] << 8 | b[i + 3]);

        internal static void WriteUInt32(Stream s, uint v)
        {
            s.WriteByte((byte)(v >> 24)); s.WriteByte((byte)(v >> 16)); s.WriteByte((byte)(v >> 8)); s.WriteByte((byte)v);
        }

        static readonly uint[] CrcTable = MakeCrcTable();
        static uint[] MakeCrcTable()
        {
            var t = new uint[256];
            for (uint n = 0; n < 256; n++)
            {
                uint c = n;
                for (int k = 0; k < 8; k++) c = (c & 1) != 0 ? 0xEDB88320u ^ (c >> 1) : c >> 1;
                t[n] = c;
            }
            return t;
        }

        /// <summary>CRC-32 over the chunk type and data, as the PNG specification defines it.</summary>
        internal static uint Crc(byte[] type, byte[] data, int offset, int count)
        {
            uint c = 0xFFFFFFFFu;
            foreach (var b in type) c = CrcTable[(c ^ b) & 0xFF] ^ (c >> 8);
            for (int i = offset; i < offset + count; i++) c = CrcTable[(c ^ data[i]) & 0xFF] ^ (c >> 8);
            return c ^ 0xFFFFFFFFu;
        }

        internal static void Write(Stream s, string type, byte[] data, int offset, int count)
        {
            var t = Encoding.ASCII.GetBytes(type);
            WriteUInt32(s, (uint)count);
            s.Write(t, 0, 4);
            s.Write(data, offset, count);
            WriteUInt32(s, Crc(t, data, offset, count));
        }
    }

    /// <summary>
    /// Gives only Width and Height, unlike LibAPNG's IHDRChunk, which also exposes the bit depth,
    /// colour type and the other header fields.
    /// </summary>
    public class IHDRChunk
    {
        internal byte[] Data;
        internal IHDRChunk(byte[] data) { Data = data; }
        public int Width => (int)Chunk.ReadUInt32(Data, 0);
        public int Height => (int)Chunk.ReadUInt32(Data, 4);
    }

    /// <summary>
    /// Reads only NumPlays, the second field, unlike LibAPNG's acTLChunk, which also exposes
    /// NumFrames.
    /// </summary>
    public class acTLChunk
    {
        internal acTLChunk(byte[] d) { NumPlays = Chunk.ReadUInt32(d, 4); }
        /// <summary>0 means the animation loops forever.</summary>
        public uint NumPlays { get; }
    }

    /// <summary>
    /// Skips the leading sequence number, which LibAPNG's fcTLChunk exposes as SequenceNumber.
    /// </summary>
    public class fcTLChunk
    {
        internal fcTLChunk(byte[] d)
        {
            Width = Chunk.ReadUInt32(d, 4);
            Height = Chunk.ReadUInt32(d, 8);
            XOffset = Chunk.ReadUInt32(d, 12);
            YOffset = Chunk.ReadUInt32(d, 16);
            DelayNum = (ushort)(d[20] << 8 | d[21]);
            DelayDen = (ushort)(d[22] << 8 | d[23]);
            DisposeOp = (DisposeOps)d[24];
            BlendOp = (BlendOps)d[25];
        }
        internal fcTLChunk(uint width, uint height) { Width = width; Height = height; }
        public uint Width { get; }
        public uint Height { get; }
        public uint XOffset { get; }
        public uint YOffset { get; }
        public ushort DelayNum { get; }
        public ushort DelayDen { get; }
        public DisposeOps DisposeOp { get; }
        public BlendOps BlendOp { get; }
    }

    public class Frame
    {
        readonly APNG owner;
        internal readonly List<byte[]> ImageData = new List<byte[]>();
        internal Frame(APNG owner, fcTLChunk fctl) { this.owner = owner; fcTLChunk = fctl; }
        public fcTLChunk fcTLChunk { get; }

        /// <summary>The frame as a PNG file of its own, ready for a Bitmap.</summary>
        public MemoryStream GetStream()
        {
            var ms = new MemoryStream();
            ms.Write(APNG.Signature, 0, 8);
            var ihdr = (byte[])owner.IHDRChunk.Data.Clone();
            var size = new MemoryStream();
            Chunk.WriteUInt32(size, fcTLChunk.Width);
            Chunk.WriteUInt32(size, fcTLChunk.Height);
            Array.Copy(size.ToArray(), ihdr, 8);
            Chunk.Write(ms, "IHDR", ihdr, 0, ihdr.Length);
            foreach (var c in owner.SharedChunks) Chunk.Write(ms, c.Type, c.Data, 0, c.Data.Length);
            foreach (var d in ImageData) Chunk.Write(ms, "IDAT", d, 0, d.Length);
            Chunk.Write(ms, "IEND", new byte[0], 0, 0);
            ms.Position = 0;
            return ms;
        }
    }

    public class APNG
    {
        internal static readonly byte[] Signature = { 0x89, 0x50, 0x4E, 0x47, 0x0D, 0x0A, 0x1A, 0x0A };
        internal readonly List<Chunk> SharedChunks = new List<Chunk>();

        public IHDRChunk IHDRChunk { get; private set; }
        public acTLChunk acTLChunk { get; private set; }
        public Frame[] Frames { get; private set; }

        public APNG(byte[] fileBytes)
        {
            if (fileBytes == null || fileBytes.Length < 8) throw new ArgumentException("Not a PNG file.");
            for (int i = 0; i < 8; i++)
                if (fileBytes[i] != Signature[i]) throw new ArgumentException("Not a PNG file.");

            var frames = new List<Frame>();
            Frame current = null;
            Frame defaultImage = null;   // IDAT image that is not part of the animation (no fcTL before it)
            int pos = 8;
            while (pos + 8 <= fileBytes.Length)
            {
                int len = (int)Chunk.ReadUInt32(fileBytes, pos);
                string type = Encoding.ASCII.GetString(fileBytes, pos + 4, 4);
                if (len < 0 || pos + 12 + len > fileBytes.Length) throw new InvalidDataException("Truncated chunk " + type + ".");
                var data = new byte[len];
                Array.Copy(fileBytes, pos + 8, data, 0, len);
                pos += 12 + len;

                switch (type)
                {
                    case "IHDR": IHDRChunk = new IHDRChunk(data); break;
                    case "acTL": acTLChunk = new acTLChunk(data); break;
                    case "PLTE": case "tRNS": SharedChunks.Add(new Chunk(type, data)); break;
                    case "fcTL":
                        current = new Frame(this, new fcTLChunk(data));
                        frames.Add(current);
                        break;
                    case "IDAT":
                        if (current == null)
                        {
                            if (defaultImage == null)
                                defaultImage = new Frame(this, new fcTLChunk((uint)IHDRChunk.Width, (uint)IHDRChunk.Height));
                            defaultImage.ImageData.Add(data);
                        }
                        else current.ImageData.Add(data);
                        break;
                    case "fdAT":
                        if (current == null) throw new InvalidDataException("fdAT before fcTL.");
                        var body = new byte[len - 4];           // drop the sequence number
                        Array.Copy(data, 4, body, 0, body.Length);
                        current.ImageData.Add(body);
                        break;
                }
                if (type == "IEND") break;
            }
            if (IHDRChunk == null) throw new InvalidDataException("No IHDR chunk.");
            // A plain PNG (or an APNG without frames) is one frame: its own image.
            if (frames.Count == 0 && defaultImage != null) frames.Add(defaultImage);
            Frames = frames.ToArray();
        }
    }
}
