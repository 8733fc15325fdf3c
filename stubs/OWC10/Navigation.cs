// Stands in for the Office Web Components 10 record navigation control: a bar of the buttons its
// Show...Button settings leave visible, and its record set label; a click on a button raises
// _NavigationEvent.ButtonClick with that button.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Runtime.InteropServices;

namespace OWC10
{
	[Guid("0002e554-0000-0000-c000-000000000046")]
	public class INavigationControl : OcxControl
	{
		private const int ButtonWidth = 24;

		public INavigationControl() : base(typeof(_NavigationEvent))
		{
		}

		public msdatasrc.DataSource DataSource { get; set; }
		public string FontName { get; set; }
		public string RecordSource { get; set; }
		public string RecordsetLabel { get; set; }
		public bool ShowFirstButton { get; set; } = true;
		public bool ShowPrevButton { get; set; } = true;
		public bool ShowNextButton { get; set; } = true;
		public bool ShowLastButton { get; set; } = true;
		public bool ShowNewButton { get; set; } = true;
		public bool ShowDelButton { get; set; } = true;
		public bool ShowSaveButton { get; set; } = true;
		public bool ShowUndoButton { get; set; } = true;
		public bool ShowSortAscendingButton { get; set; } = true;
		public bool ShowSortDescendingButton { get; set; } = true;
		public bool ShowFilterBySelectionButton { get; set; } = true;
		public bool ShowToggleFilterButton { get; set; } = true;
		public bool ShowHelpButton { get; set; } = true;
		public bool ShowLabel { get; set; } = true;
		public string _State { get; set; }

		/// <summary>A button is enabled while it is shown.</summary>
		public bool IsButtonEnabled(NavButtonEnum navbtn)
		{
			// Only the Show...Button settings decide here, so the move buttons stay enabled
			// whatever record is current. The real navigation bar also disables them by the record
			// position, which this stub never has.
			return Buttons().Contains(navbtn);
		}

		public void Redraw()
		{
			Invalidate();
		}

		/// <summary>Lets go of the bound data source.</summary>
		public void ReleaseDataPage()
		{
			DataSource = null;
		}

		/// <summary>The shown buttons, left to right.</summary>
		private List<NavButtonEnum> Buttons()
		{
			List<NavButtonEnum> buttons = new List<NavButtonEnum>();
			bool[] shown =
			{
				ShowFirstButton, ShowPrevButton, ShowNextButton, ShowLastButton, ShowNewButton, ShowDelButton,
				ShowSaveButton, ShowUndoButton, ShowSortAscendingButton, ShowSortDescendingButton,
				ShowFilterBySelectionButton, ShowToggleFilterButton, ShowHelpButton
			};
			for (int i = 0; i < shown.Length; i++)
				if (shown[i])
					buttons.Add((NavButtonEnum)i);
			return buttons;
		}

		private static readonly string[] Glyphs = { "|<", "<", ">", ">|", "*", "X", "S", "U", "AZ", "ZA", "F", "T", "?" };

		internal override void Paint(Graphics g, Rectangle bounds)
		{
			g.Clear(SystemColors.Control);
			List<NavButtonEnum> buttons = Buttons();
			using (Font font = new Font(string.IsNullOrEmpty(FontName) ? FontFamily.GenericSansSerif.Name : FontName, 8f))
			{
				for (int i = 0; i < buttons.Count; i++)
				{
					Rectangle button = new Rectangle(bounds.Left + i * ButtonWidth, bounds.Top, ButtonWidth - 1, bounds.Height - 1);
					g.DrawRectangle(Pens.Gray, button);
					g.DrawString(Glyphs[(int)buttons[i]], font, Brushes.Black, button.Left + 3, button.Top + 3);
				}
				if (ShowLabel && RecordsetLabel != null)
					g.DrawString(RecordsetLabel, font, Brushes.Black, bounds.Left + buttons.Count * ButtonWidth + 4, bounds.Top + 3);
			}
		}

		internal override void MouseUp(int button, int shift, int x, int y)
		{
			List<NavButtonEnum> buttons = Buttons();
			int i = x / ButtonWidth;
			if (button != 1 || x < 0 || i >= buttons.Count)
				return;
			foreach (_NavigationEvent sink in Sinks<_NavigationEvent>())
				sink.ButtonClick(buttons[i]);
		}
	}

	public interface _NavigationEvent
	{
		void ButtonClick(NavButtonEnum navButton);
	}

	public enum NavButtonEnum
	{
		navbtnMoveFirst,
		navbtnMovePrev,
		navbtnMoveNext,
		navbtnMoveLast,
		navbtnNew,
		navbtnDelete,
		navbtnSave,
		navbtnUndo,
		navbtnSortAscending,
		navbtnSortDescending,
		navbtnApplyFilter,
		navbtnToggleFilter,
		navbtnHelp
	}
}
