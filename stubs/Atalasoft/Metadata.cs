// Stand-in for Atalasoft DotImage's IPTC metadata (Atalasoft.Imaging.Metadata) as RalroMex calls it: a
// collection of IPTC datasets that the JPEG encoder writes as the file's IPTC record.
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace Atalasoft.Imaging.Metadata
{
    public class IptcTag
    {
        /// <summary>Dataset number id of record (2 is the application record); index counts repeats of the same dataset.</summary>
        public IptcTag(int record, int id, int index, string data)
        {
            Record = record;
            Id = id;
            Index = index;
            Data = data;
        }

        public int Record { get; }
        public int Id { get; }
        public int Index { get; }
        public string Data { get; set; }
    }

    public class IptcCollection : List<IptcTag>
    {
        /// <summary>The record-2 dataset id with this repeat index, or Nothing.</summary>
        public IptcTag LookupTag(int id, int index)
        {
            return Find(t => t.Record == 2 && t.Id == id && t.Index == index);
        }

        /// <summary>The IIM datasets (1C record id length data), in record, dataset and repeat order; text is Latin-1.</summary>
        internal byte[] ToBytes()
        {
            List<byte> bytes = new List<byte>();
            foreach (IptcTag tag in this.OrderBy(t => t.Record).ThenBy(t => t.Id).ThenBy(t => t.Index))
            {
                byte[] value = Encoding.GetEncoding("iso-8859-1").GetBytes(tag.Data ?? "");
                int length = System.Math.Min(value.Length, 0x7FFF);
                bytes.AddRange(new byte[] { 0x1C, (byte)tag.Record, (byte)tag.Id, (byte)(length >> 8), (byte)length });
                bytes.AddRange(value.Take(length));
            }
            return bytes.ToArray();
        }
    }
}
