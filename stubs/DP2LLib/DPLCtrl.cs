// Stand-in for DP2LLib.DPLCtrl, the maker's licence control. It answers the start-up handshake
// and refuses everything else: no key is valid, no trial has days left, no licence is loaded.
// Nothing here can be made to accept a key.
using System;

namespace DP2LLib {
	public class DPLCtrl {
		const int HandshakeMask = unchecked((int)0xA7BC3421);

		/// <summary>The handshake: the reply, unmasked, is today's year minus month minus day.</summary>
		public int Initialize(int check) {
			DateTime today = DateTime.Today;
			return (today.Year - today.Month - today.Day) ^ HandshakeMask;
		}
		/// <summary>Always 0: no key is valid.</summary>
		public int ValidateKey(string key, string user) {
			return 0;
		}
		/// <summary>Always 0: no trial days are left.</summary>
		public int ValidDaysLeft(string encodedDate) {
			return 0;
		}
		/// <summary>No licence is loaded, so no feature is enabled.</summary>
		public bool IsEnabled(int feature) {
			return false;
		}
		public int TimeLimit {
			get { return 0; }
		}
		/// <summary>Empty: no licence is loaded, so it names no product.</summary>
		public string GetProductCodeVBString() {
			return "";
		}
		/// <summary>Empty: this control encodes no trial start date.</summary>
		public string GetEncodedDateVBString() {
			return "";
		}
	}
}
