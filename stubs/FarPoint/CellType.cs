// Stand-in for the FarPoint Spread grid's cell types (FarPoint.Win.Spread.CellType): the commercial
// grid is not available here. A text cell shows its value as text; a check box cell shows a box and
// toggles its value when clicked.
namespace FarPoint.Win.Spread.CellType
{
    public interface ICellType
    {
    }

    public class TextCellType : ICellType
    {
    }

    public class CheckBoxCellType : ICellType
    {
    }
}
