/*
 * A ListView where, in multi-select mode with something already selected, each left click toggles
 * the clicked item instead of replacing the selection.
 */
namespace TalbeNia.View
{
	using System.Windows.Forms;

	public class MultiSelectListView : ListView
	{
		public const int WM_LBUTTONDOWN = 0x201;

		protected override void WndProc(ref Message m)
		{
			switch (m.Msg)
			{
				case WM_LBUTTONDOWN:
					if (MultiSelect && (SelectedItems.Count != 0))
					{
						// The low 16 bits of LParam hold the click's x coordinate and the high 16
						// bits hold y.
						int x = m.LParam.ToInt32() & 0xffff;
						int y = m.LParam.ToInt32() >> 16 & 0xffff;
						ListViewHitTestInfo info = HitTest(x, y);
						if (info != null && info.Item != null)
						{
							info.Item.Selected = !info.Item.Selected;
						}
						// Skipping base handling keeps the default click from clearing the other
						// selections.
						return;
					}
					break;
			}

			base.WndProc(ref m);
		}
	}
}
