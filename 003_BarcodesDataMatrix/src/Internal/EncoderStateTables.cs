namespace Barcodes.DataMatrix.Internal{
internal partial class EncoderState
	{
		private void InitializeParity(ushort npar)
		{
			defaultParity = npar;
		}

		/// <summary>
		/// Builds the GF(256) tables over the polynomial 301 and the generator polynomial
		/// (x - a^1)(x - a^2)...(x - a^n), with generator[j] the coefficient of x^j.
		/// </summary>
		private void InitializeTables()
		{
			int size = (1 << bitsPerSymbol) - 1;
			for (int i = 0, x = 1; i < size; i++)
			{
				expTable[i] = expTable[i + size] = x;
				logTable[x] = i;
				x <<= 1;
				if (x > size)
					x ^= 301;
			}
			generator[0] = 1;
			for (int i = 1; i <= defaultParity; i++)
			{
				generator[i] = 0;
				for (int j = i; j > 0; j--)
					generator[j] = generator[j - 1] ^ Multiply(generator[j], expTable[i]);
				generator[0] = Multiply(generator[0], expTable[i]);
			}
		}

		private int Multiply(int a, int b)
		{
			return (a == 0 || b == 0) ? 0 : expTable[logTable[a] + logTable[b]];
		}

		/// <summary>
		/// Computes the check codewords of one block: the data are read from codewords[first],
		/// codewords[first + step], ... (count of them) and the checks are written from
		/// codewords[checkFirst] on with the same step.
		/// </summary>
		public void Encode(byte[] codewords, int first, int count, int step, int checkFirst)
		{
			int n = defaultParity;
			for (int j = 0; j < n; j++)
				workBuffer[j] = 0;
			for (int i = 0; i < count; i++)
			{
				int feedback = codewords[first + i * step] ^ workBuffer[n - 1];
				for (int j = n - 1; j > 0; j--)
					workBuffer[j] = workBuffer[j - 1] ^ Multiply(feedback, generator[j]);
				workBuffer[0] = Multiply(feedback, generator[0]);
			}
			for (int j = 0; j < n; j++)
				codewords[checkFirst + j * step] = (byte)workBuffer[n - 1 - j];
		}
	}
}
