/*
 * Computes a table-driven 16-bit CRC with the reflected polynomial 0xA001, which is 0x8005
 * bit-reversed. It starts from 0 and applies no final XOR, and the static constructor fills the
 * 256-entry table once before first use.
 */
namespace DorleZa.ApplicationLogic.Security
{
    public class Crc16 {
    const ushort polynomial = 0xA001;
    static ushort[] table = new ushort[256];

    static Crc16() {
        ushort value;
        ushort temp;
        for (ushort i = 0; i < table.Length; ++i) {
            value = 0;
            temp = i;
            for (byte j = 0; j < 8; ++j) {
                if (((value ^ temp) & 0x0001) != 0) {
                    value = (ushort)((value >> 1) ^ polynomial);
                } else {
                    value >>= 1;
                }
                temp >>= 1;
            }
            table[i] = value;
        }
    }

    public static ushort ComputeChecksum(byte[] bytes) {
        ushort crc = 0;
        for (int i = 0; i < bytes.Length; ++i) {
            // The low byte of the running CRC XORed with the input byte picks the table entry, and
            // an empty array returns 0.
            byte index = (byte)(crc ^ bytes[i]);
            crc = (ushort)((crc >> 8) ^ table[index]);
        }
        return crc;
    }
  }
}
