/*
 * Contract a cell editor implements to load, begin, apply or cancel edits.
 */
using SYSALIN.Controls.Grid.Data;

namespace SYSALIN.Controls.Grid.Editor
{
	public interface ITreeListEditor
	{
		object Data { get; set; }
		TreeListCell Cell { get; }
		void Initialize(EditorController controller);
		void ApplyEdit();
		void BeginEdit();
		void CancelEdit();
	}
}
