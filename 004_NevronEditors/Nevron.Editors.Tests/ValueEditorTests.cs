/*
 * Exercises the editors' type editors and dialogs. Each test registers an action for a dialog type
 * with On before calling EditValue with a null context and provider, so the action runs while that
 * dialog is open; Check follows the call and comes before the asserts. Private controls are
 * reached by their field names, so renaming a designer field breaks these tests.
 */
using System.Windows.Forms;
using Nevron.Editors;
using Nevron.GraphicsCore;
using Xunit;

namespace Nevron.Editors.Tests
{
	public class ValueEditorTests
	{
		readonly Dialogs m_Dialogs = new Dialogs();

		// A length property edited in its dialog keeps its unit and takes the new value on OK.
		[Fact]
		public void LengthIsEditedInItsDialog()
		{
			// Registered before EditValue so it runs inside that call; the spin box first shows 4,
			// the value passed in at the EditValue call.
			m_Dialogs.On<NLengthEditor>(editor =>
			{
				NLengthEditorUC control = Dialogs.Field<NLengthEditorUC>(editor, "m_LengthEditorUC");
				Assert.Equal(4m, control.LengthValueNumericUpDown.Value);
				control.LengthValueNumericUpDown.Value = 12.5m;
				Dialogs.Click(editor, "m_OKButton");
			});
			NLength result = (NLength)new NLengthTypeEditor().EditValue(null, null, new NLength(4, NGraphicsUnit.Point));
			m_Dialogs.Check();
			Assert.Equal(12.5f, result.Value);
			Assert.Equal(NGraphicsUnit.Point, result.MeasurementUnit);

			// Clicking Cancel instead leaves the value unchanged, so the result stays at 4.
			m_Dialogs.On<NLengthEditor>(editor => Dialogs.Click(editor, "CloseButton"));
			result = (NLength)new NLengthTypeEditor().EditValue(null, null, new NLength(4, NGraphicsUnit.Point));
			m_Dialogs.Check();
			Assert.Equal(4f, result.Value);
		}

		// The length, size and point dialogs hand the measurement system manager they are given to
		// their length editors, whose units follow it.
		[Fact]
		public void DialogsUseTheGivenManager()
		{
			NMeasurementSystemManager manager = new NMeasurementSystemManager();
			// These dialogs are never shown, so each one is disposed right after its field is
			// read.
			using (NLengthEditor editor = new NLengthEditor(manager))
				Assert.Same(manager, Dialogs.Field<NLengthEditorUC>(editor, "m_LengthEditorUC").m_MeasurementSystemManager);
			using (NSizeEditor editor = new NSizeEditor(manager))
			{
				NSizeEditorUC control = Dialogs.Field<NSizeEditorUC>(editor, "sizeEditorUC");
				Assert.Same(manager, Dialogs.Field<NLengthEditorUC>(control, "WidthEditorUC").m_MeasurementSystemManager);
				Assert.Same(manager, Dialogs.Field<NLengthEditorUC>(control, "HeightEditorUC").m_MeasurementSystemManager);
			}
			using (NPointEditor editor = new NPointEditor(manager))
			{
				NPointEditorUC control = Dialogs.Field<NPointEditorUC>(editor, "m_PointEditorUC");
				Assert.Same(manager, Dialogs.Field<NLengthEditorUC>(control, "m_XEditor").m_MeasurementSystemManager);
				Assert.Same(manager, Dialogs.Field<NLengthEditorUC>(control, "m_YEditor").m_MeasurementSystemManager);
			}
		}

		// The margins dialog gives back each side as its own length.
		[Fact]
		public void MarginsKeepTheirSides()
		{
			// Each side has a different value so a swap would show: the second argument comes back
			// as Top and the fourth, in points, as Bottom.
			NMarginsL margins = new NMarginsL(new NLength(1), new NLength(2), new NLength(3), new NLength(4, NGraphicsUnit.Point));
			m_Dialogs.On<NMarginsEditor>(editor => Dialogs.Click(editor, "OKButton"));
			NMarginsL result = (NMarginsL)new NMarginsTypeEditor().EditValue(null, null, margins);
			m_Dialogs.Check();
			Assert.Equal(2f, result.Top.Value);
			Assert.Equal(4f, result.Bottom.Value);
			Assert.Equal(NGraphicsUnit.Point, result.Bottom.MeasurementUnit);
		}
	}
}
