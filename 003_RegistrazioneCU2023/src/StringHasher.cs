/*
 * Computes a 32-bit FNV-1a hash over a string's UTF-16 characters.
 */
using Microsoft.VisualBasic;
using System.Windows.Forms;
using System.Security.Cryptography;
using SKeyLicenzaCU2023;
using System.Runtime.CompilerServices;


	internal static class StringHasher
	{
		internal static uint ComputeStringHash(string s)
		{
			uint hash = 2166136261u;
			// Null and empty strings both return the starting offset value unchanged.
			if (s != null)
			{
				int i = 0;
				while (i < s.Length)
				{
					hash = (s[i] ^ hash) * 16777619u;
					i++;
				}
			}
			return hash;
		}
	}
