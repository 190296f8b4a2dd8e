/*
 * Supplies one static int mask per element state flag, for testing and setting bits in a
 * BitVector32. The static constructor builds the masks as a chain: each CreateMask call takes the
 * mask before it and returns the next higher bit. The values therefore run 1, 2, 4 and so on, in
 * the order the constructor lists them. The fields are readonly and are set once, before the class
 * is first used.
 */
using System.Collections.Specialized;
using System.Windows.Forms;
using System.Drawing.Design;
using System.ComponentModel;
using System.Reflection.Emit;
using System.Security.Cryptography;

using Nevron.Utility;
using Nevron;

//avoids name collision with the Messages class
namespace Nevron.UI
{
	#region NElementStateMasks
	/// <summary>
	/// Used internally by the framework.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public sealed class NElementStateMasks
	{
		#region Fields
		/// <summary>
		/// Each field holds a single distinct bit, and the 29 masks cover bits 0 through 28, so no
		/// two states share a bit.
		/// </summary>
		public  static  readonly  int  m_iStateShouldBubblePropertyChanging;
		public  static  readonly  int  m_iStateShouldBubblePropertyChanged;
		public  static  readonly  int  m_iStateConstructing;
		public  static  readonly  int  m_iStateKeyboardInputEnabled;
		public  static  readonly  int  m_iStateAllowFocus;
		public  static  readonly  int  m_iStateUseMnemonic;
		public  static  readonly  int  m_iStateFocused;
		public  static  readonly  int  m_iStateMouseInputEnabled;
		public  static  readonly  int  m_iStateCapture;
		public  static  readonly  int  m_iStateAllowCapture;
		public  static  readonly  int  m_iStateComposeTheme;
		public  static  readonly  int  m_iStateVisible;
		public  static  readonly  int  m_iStatePainting;
		public  static  readonly  int  m_iStateCachedThemeValid;
		public  static  readonly  int  m_iStateCachedRendererValid;
		public  static  readonly  int  m_iStateShouldTunnelPropertyChanging;
		public  static  readonly  int  m_iStateShouldTunnelPropertyChanged;
		public  static  readonly  int  m_iStateClipChildren;
		public  static  readonly  int  m_iStatePrefferedSizeDirty;
		public  static  readonly  int  m_iStateAnimating;
		public  static  readonly  int  m_iStateOverflown;
		public  static  readonly  int  m_iStateAutoCheck;
		public  static  readonly  int  m_iStateChecked;
		public  static  readonly  int  m_iStateInvalidateOnLocationChanged;
		public  static  readonly  int  m_iStateInvalidateOnResize;
		public  static  readonly  int  m_iStateAutoLayout;
		public  static  readonly  int  m_iStateDelayBeforeDropDown;
		public  static  readonly  int  m_iStateMouseEntered;
		public  static  readonly  int  m_iStateRenderCacheDirty;
		#endregion

		#region Constructors
		/// <summary>
		/// Order is the contract here: every line passes in the previous mask, so moving or
		/// inserting a line shifts all later bits and changes what any stored BitVector32 value
		/// means. For example, Constructing gets 4 because it follows ShouldBubblePropertyChanged,
		/// which is 2.
		/// </summary>
		static NElementStateMasks()
		{
			// CreateMask with no argument returns 1, the lowest bit, which starts the chain.
			m_iStateShouldBubblePropertyChanging = BitVector32.CreateMask();
			// CreateMask with an argument returns the next bit above it, so 1 becomes 2 here.
			m_iStateShouldBubblePropertyChanged = BitVector32.CreateMask(m_iStateShouldBubblePropertyChanging);
			m_iStateConstructing = BitVector32.CreateMask(m_iStateShouldBubblePropertyChanged);
			m_iStateKeyboardInputEnabled = BitVector32.CreateMask(m_iStateConstructing);
			m_iStateAllowFocus = BitVector32.CreateMask(m_iStateKeyboardInputEnabled);
			m_iStateUseMnemonic = BitVector32.CreateMask(m_iStateAllowFocus);
			m_iStateFocused = BitVector32.CreateMask(m_iStateUseMnemonic);
			m_iStateMouseInputEnabled = BitVector32.CreateMask(m_iStateFocused);
			m_iStateCapture = BitVector32.CreateMask(m_iStateMouseInputEnabled);
			m_iStateAllowCapture = BitVector32.CreateMask(m_iStateCapture);
			m_iStateComposeTheme = BitVector32.CreateMask(m_iStateAllowCapture);
			m_iStateVisible = BitVector32.CreateMask(m_iStateComposeTheme);
			m_iStatePainting = BitVector32.CreateMask(m_iStateVisible);
			m_iStateCachedThemeValid = BitVector32.CreateMask(m_iStatePainting);
			m_iStateCachedRendererValid = BitVector32.CreateMask(m_iStateCachedThemeValid);
			m_iStateShouldTunnelPropertyChanging = BitVector32.CreateMask(m_iStateCachedRendererValid);
			m_iStateShouldTunnelPropertyChanged = BitVector32.CreateMask(m_iStateShouldTunnelPropertyChanging);
			m_iStateClipChildren = BitVector32.CreateMask(m_iStateShouldTunnelPropertyChanged);
			m_iStatePrefferedSizeDirty = BitVector32.CreateMask(m_iStateClipChildren);
			m_iStateAnimating = BitVector32.CreateMask(m_iStatePrefferedSizeDirty);
			m_iStateOverflown = BitVector32.CreateMask(m_iStateAnimating);
			m_iStateAutoCheck = BitVector32.CreateMask(m_iStateOverflown);
			m_iStateChecked = BitVector32.CreateMask(m_iStateAutoCheck);
			m_iStateInvalidateOnLocationChanged = BitVector32.CreateMask(m_iStateChecked);
			m_iStateInvalidateOnResize = BitVector32.CreateMask(m_iStateInvalidateOnLocationChanged);
			m_iStateAutoLayout = BitVector32.CreateMask(m_iStateInvalidateOnResize);
			m_iStateDelayBeforeDropDown = BitVector32.CreateMask(m_iStateAutoLayout);
			m_iStateMouseEntered = BitVector32.CreateMask(m_iStateDelayBeforeDropDown);
			// The last mask is 1 << 28, which is 268435456. Three more bits remain, and CreateMask
			// throws InvalidOperationException if asked for a mask after the highest bit.
			m_iStateRenderCacheDirty = BitVector32.CreateMask(m_iStateMouseEntered);
		}

		/// <summary>
		/// Has nothing to set, since every field is static.
		/// </summary>
		public NElementStateMasks()
		{
		}
		#endregion
	}
	#endregion
}
