/*
 * Computes a 16-bit CCITT-style CRC most significant bit first, using a 256-entry table built per
 * instance, with no reflection and no final XOR.
 */
namespace TalbeNia.Shared.IO
{
	/// <remarks>
	/// errors-free transmission
	/// Calculate CRC-16 (CCITT)
	/// </remarks>
	public class Crc16Ccitt
	{
		#region CRC Computation

		/// <summary>
		/// 4129 is 0x1021, the CCITT polynomial.
		/// </summary>
		const ushort poly = 4129;
		ushort[] table = new ushort[256];
		ushort initialValue = 0;

		public ushort ComputeChecksum(byte[] bytes)
		{
			ushort crc = this.initialValue;
			for(int i = 0; i < bytes.Length; ++i)
			{
				// The register's top byte XOR the input byte picks an entry that folds eight shift
				// steps into one.
				crc = (ushort)((crc << 8) ^ table[((crc >> 8) ^ (0xff & bytes[i]))]);
			}
			return crc;
		}

		/// <summary>
		/// Covers bytes[startIndex] to bytes[startIndex + length - 1]; a length of 0 returns the
		/// initial value.
		/// </summary>
		public ushort ComputeChecksum(byte[] bytes, int startIndex ,int length)
		{
			ushort crc = this.initialValue;
			for(int i = startIndex; i < startIndex + length; ++i)
			{
				crc = (ushort)((crc << 8) ^ table[((crc >> 8) ^ (0xff & bytes[i]))]);
			}
			return crc;
		}

		#endregion
	
		public Crc16Ccitt(InitialCrcValue initialValue)
		{
			this.initialValue = (ushort)initialValue;
			//fill initializable parameters
            //here CRC construct
            ushort temp, a;
			for(int i=0; i< table.Length; ++i)
			{
				temp = 0;
				a = (ushort)(i << 8);
				for(int j = 0; j < 8; ++j)
				{
					if (((temp ^ a) & 0x8000) != 0)
					{
						temp = (ushort)((temp << 1) ^ poly);
					}
					else
					{
						temp <<= 1;
					}
					a <<= 1;
				}
				table[i] = temp;
			}
		}
	}
}
