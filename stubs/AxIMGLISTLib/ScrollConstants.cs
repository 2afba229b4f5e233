// Stand-in for IMGLISTLib, the type library of the maker's light-table thumbnail grid ActiveX:
// the scroll commands that AxImgList.ScrollView takes.
namespace IMGLISTLib {
	public enum ScrollConstants {
		dpScrollTop = 0,
		dpScrollBottom = 1,
		dpScrollPageUp = 2,
		dpScrollPageDown = 3,
		/// <summary>One step up; ScrollIncrement -1 makes a step one row.</summary>
		dpScrollLineUp = 4,
		dpScrollLineDown = 5
	}
}
