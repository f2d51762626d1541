using QuaneniaSoftware.Products.UIStudio.NavigationBar;
using System;
using System.ComponentModel;
using System.Windows.Forms;
using QuaneniaSoftware.ComponentModel;
using System.Drawing;
using QuaneniaSoftware.WinUICore;

namespace QuaneniaSoftware.UIStudio.NavigationBar {
	/// <summary>
	/// Provides an interface for <see cref="NavigationBar"/> renderers. 
	/// </summary>
	[TypeConverter(typeof(GenericExpandableNullableObjectConverter))]
	public interface INavigationBarRenderer : IUIRenderer {

		#region DrawNavigationBarBackground

		/// <summary>
        /// Draws the background of a <see cref="NavigationBar"/>.
		/// </summary>
		/// <param name="e">A <see cref="PaintEventArgs"/> that provides the graphics object and clipping rectangle to use during the call.</param>
		/// <param name="bounds">The <see cref="Rectangle"/> that bounds the element being drawn.</param>
		/// <param name="navigationBar">The <see cref="NavigationBar"/> for which the background is being rendered.</param>
		/// <exception cref="ArgumentNullException"><paramref name="e"/> is a null reference.</exception>
		/// <exception cref="ArgumentNullException"><paramref name="navigationBar"/> is a null reference.</exception>
		void DrawNavigationBarBackground(PaintEventArgs e, Rectangle bounds, NavigationBar navigationBar);
		
		#endregion
		
		#region DrawNavigationBarHeader

		/// <summary>
        /// Draws the header of a <see cref="NavigationBar"/>.
		/// </summary>
		/// <param name="e">A <see cref="PaintEventArgs"/> that provides the graphics object and clipping rectangle to use during the call.</param>
		/// <param name="bounds">The <see cref="Rectangle"/> that bounds the element being drawn.</param>
		/// <param name="navigationBar">The <see cref="NavigationBar"/> for which the header is being rendered.</param>
		/// <exception cref="ArgumentNullException"><paramref name="e"/> is a null reference.</exception>
		/// <exception cref="ArgumentNullException"><paramref name="navigationBar"/> is a null reference.</exception>
		void DrawNavigationBarHeader(PaintEventArgs e, Rectangle bounds, NavigationBar navigationBar);

        /// <summary>
        /// Draws the header of a <see cref="NavigationBarPanel"/>.
        /// </summary>
        /// <param name="e">A <see cref="PaintEventArgs"/> that provides the graphics object and clipping rectangle to use during the call.</param>
        /// <param name="bounds">The <see cref="Rectangle"/> that bounds the element being drawn.</param>
        /// <param name="navigationBarPanel">The <see cref="NavigationBarPanel"/> for which the header is being rendered.</param>
        /// <exception cref="ArgumentNullException"><paramref name="e"/> is a null reference.</exception>
        /// <exception cref="ArgumentNullException"><paramref name="navigationBarPanel"/> is a null reference.</exception>
        void DrawNavigationBarHeader(PaintEventArgs e, Rectangle bounds, NavigationBarPanel navigationBarPanel);

		#endregion
		
		#region DrawNavigationBarOverflowArea

		/// <summary>
        /// Draws the overflow area of a <see cref="NavigationBar"/>.
		/// </summary>
		/// <param name="e">A <see cref="PaintEventArgs"/> that provides the graphics object and clipping rectangle to use during the call.</param>
		/// <param name="bounds">The <see cref="Rectangle"/> that bounds the element being drawn.</param>
		/// <param name="navigationBar">The <see cref="NavigationBar"/> for which the overflow area is being rendered.</param>
		/// <exception cref="ArgumentNullException"><paramref name="e"/> is a null reference.</exception>
		/// <exception cref="ArgumentNullException"><paramref name="navigationBar"/> is a null reference.</exception>
		void DrawNavigationBarOverflowArea(PaintEventArgs e, Rectangle bounds, NavigationBar navigationBar);
		
		#endregion
		
		#region DrawNavigationBarOverflowMenuButton

		/// <summary>
        /// Draws a <see cref="NavigationBarOverflowMenuButton"/>.
		/// </summary>
		/// <param name="e">A <see cref="PaintEventArgs"/> that provides the graphics object and clipping rectangle to use during the call.</param>
		/// <param name="bounds">The <see cref="Rectangle"/> that bounds the element being drawn.</param>
		/// <param name="menuButton">The <see cref="NavigationBarOverflowMenuButton"/> for which the background is being rendered.</param>
		/// <exception cref="ArgumentNullException"><paramref name="e"/> is a null reference.</exception>
		/// <exception cref="ArgumentNullException"><paramref name="menuButton"/> is a null reference.</exception>
		void DrawNavigationBarOverflowMenuButton(PaintEventArgs e, Rectangle bounds, NavigationBarOverflowMenuButton menuButton);
		
		#endregion
		
		#region DrawNavigationBarPanelBackground

		/// <summary>
        /// Draws the background of a <see cref="NavigationBarPanel"/>.
		/// </summary>
		/// <param name="e">A <see cref="PaintEventArgs"/> that provides the graphics object and clipping rectangle to use during the call.</param>
		/// <param name="bounds">The <see cref="Rectangle"/> that bounds the element being drawn.</param>
		/// <param name="navigationBarPanel">The <see cref="NavigationBarPanel"/> for which the background is being rendered.</param>
		/// <exception cref="ArgumentNullException"><paramref name="e"/> is a null reference.</exception>
		/// <exception cref="ArgumentNullException"><paramref name="navigationBarPanel"/> is a null reference.</exception>
		void DrawNavigationBarPanelBackground(PaintEventArgs e, Rectangle bounds, NavigationBarPanel navigationBarPanel);
		
		#endregion
		
		#region DrawNavigationBarSplitter

		/// <summary>
        /// Draws the splitter of a <see cref="NavigationBar"/>.
		/// </summary>
		/// <param name="e">A <see cref="PaintEventArgs"/> that provides the graphics object and clipping rectangle to use during the call.</param>
		/// <param name="bounds">The <see cref="Rectangle"/> that bounds the element being drawn.</param>
		/// <param name="navigationBar">The <see cref="NavigationBar"/> for which the splitter is being rendered.</param>
		/// <exception cref="ArgumentNullException"><paramref name="e"/> is a null reference.</exception>
		/// <exception cref="ArgumentNullException"><paramref name="navigationBar"/> is a null reference.</exception>
		void DrawNavigationBarSplitter(PaintEventArgs e, Rectangle bounds, NavigationBar navigationBar);
		
		#endregion
		
		#region DrawNavigationPaneBackground

		/// <summary>
        /// Draws the background of a <see cref="NavigationPane"/>.
		/// </summary>
		/// <param name="e">A <see cref="PaintEventArgs"/> that provides the graphics object and clipping rectangle to use during the call.</param>
		/// <param name="bounds">The <see cref="Rectangle"/> that bounds the element being drawn.</param>
		/// <param name="navigationPane">The <see cref="NavigationPane"/> for which the background is being rendered.</param>
		/// <exception cref="ArgumentNullException"><paramref name="e"/> is a null reference.</exception>
		/// <exception cref="ArgumentNullException"><paramref name="navigationPane"/> is a null reference.</exception>
		void DrawNavigationPaneBackground(PaintEventArgs e, Rectangle bounds, NavigationPane navigationPane);
		
		#endregion

		#region DrawNavigationPaneButton

		/// <summary>
        /// Draws the background of a <see cref="NavigationPaneButton"/>.
		/// </summary>
		/// <param name="e">A <see cref="PaintEventArgs"/> that provides the graphics object and clipping rectangle to use during the call.</param>
		/// <param name="bounds">The <see cref="Rectangle"/> that bounds the element being drawn.</param>
		/// <param name="button">The <see cref="NavigationPaneButton"/> for which the background is being rendered.</param>
		/// <exception cref="ArgumentNullException"><paramref name="e"/> is a null reference.</exception>
		/// <exception cref="ArgumentNullException"><paramref name="button"/> is a null reference.</exception>
		void DrawNavigationPaneButton(PaintEventArgs e, Rectangle bounds, NavigationPaneButton button);
		
		#endregion
		
		#region MeasureNavigationBarHeader

		/// <summary>
        /// Measures the size of the header of a <see cref="NavigationBar"/>.
		/// </summary>
		/// <param name="g">A <see cref="Graphics"/> to use when drawing.</param>
		/// <param name="navigationBar">The <see cref="NavigationBar"/> for which the header is being measured.</param>
		/// <returns>A <see cref="Size"/> that is the measured size of the element.</returns>
		Size MeasureNavigationBarHeader(Graphics g, NavigationBar navigationBar);

        /// <summary>
        /// Measures the size of the header of a <see cref="NavigationBarPanel"/>.
        /// </summary>
        /// <param name="g">A <see cref="Graphics"/> to use when drawing.</param>
        /// <param name="navigationBarPanel">The <see cref="NavigationBarPanel"/> for which the header is being measured.</param>
        /// <returns>A <see cref="Size"/> that is the measured size of the element.</returns>
        Size MeasureNavigationBarHeader(Graphics g, NavigationBarPanel navigationBarPanel);

		#endregion
		
		#region NavigationBarOverflowMenuButtonWidth

		/// <summary>
		/// Returns the width of a <see cref="NavigationBarOverflowMenuButton"/>.
		/// </summary>
		/// <value>An <see cref="Int32"/> indicating the width of a <see cref="NavigationBarOverflowMenuButton"/>.</value>
		int NavigationBarOverflowMenuButtonWidth {
			get;
		}

		#endregion

		#region NavigationBarSplitterHeight

		/// <summary>
		/// Gets the height of a <see cref="NavigationBar"/> splitter.
		/// </summary>
		/// <value>An <see cref="Int32"/> indicating the height of a <see cref="NavigationBar"/> splitter.</value>
		int NavigationBarSplitterHeight {
			get;
		}

		#endregion

		#region NavigationPaneButtonHeight

		/// <summary>
		/// Returns the height of a <see cref="NavigationPaneButton"/>.
		/// </summary>
		/// <value>An <see cref="Int32"/> indicating the height of a <see cref="NavigationPaneButton"/>.</value>
		int NavigationPaneButtonHeight {
			get;
		}

		#endregion
		
		#region NavigationPaneButtonOverflowWidth

		/// <summary>
		/// Returns the overflow width of a <see cref="NavigationPaneButton"/>.
		/// </summary>
		/// <value>An <see cref="Int32"/> indicating the width of an overflow <see cref="NavigationPaneButton"/>.</value>
		int NavigationPaneButtonOverflowWidth {
			get;
		}

		#endregion
	}
}
