/*
 * Carries a key for keyboard events; the cancelable subclass adds a flag handlers set for the
 * raiser to read afterwards.
 */
namespace SYSALIN.Controls.Grid.Input {
	using System;

	public class KeyEventArgs : EventArgs {
		private Key key;

		public KeyEventArgs(Key key) {
			this.key = key;
		}

		public Key Key {
			get { return key; }
		}
	}

	public class KeyCancelEventArgs : KeyEventArgs {
		private bool cancel;

		public bool Cancel {
			get { return cancel; }
			set { cancel = value; }
		}

		public KeyCancelEventArgs(Key key) : base(key) {
		}
	}
}
