// Stand-in for DevExpress.LookAndFeel: the application-wide look-and-feel component. The style is kept;
// the stand-in controls draw with the plain Windows Forms look whatever it is.
using System;
using System.ComponentModel;

namespace DevExpress.LookAndFeel {
	public enum LookAndFeelStyle {Style3D, Office2003}

	public class UserLookAndFeel {
		public LookAndFeelStyle Style = LookAndFeelStyle.Style3D;
	}

	public class DefaultLookAndFeel : Component {
		readonly UserLookAndFeel lookAndFeel = new UserLookAndFeel();
		public DefaultLookAndFeel(IContainer container) {container.Add(this);}
		public UserLookAndFeel LookAndFeel {get {return lookAndFeel;}}
	}
}
