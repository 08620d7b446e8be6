// Part 021 (D71 入金入力): the members of FRM_D71_001 that the form's other files use and that were
// not in the tree (written from the callers in FRM_D71_001*.cs).
namespace MiteRio
{
    public partial class FRM_D71_001
    {
        /// <summary>画面モード</summary>
        private enum MyMode
        {
            InitErr,
            Add_1,
            Add_2,
            Edit_1,
            Edit_2,
            Delete_1,
            Delete_2,
            DoujiSousai
        }
    }
}
