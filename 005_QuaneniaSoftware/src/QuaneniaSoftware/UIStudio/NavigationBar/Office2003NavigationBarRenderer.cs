using QuaneniaSoftware.Drawing;
using QuaneniaSoftware.WinUICore;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace QuaneniaSoftware.UIStudio.NavigationBar {

	/// <summary>
	/// Draws <see cref="NavigationBar"/> controls in an Office 2003-like style.
	/// </summary>
	[TypeConverter(typeof(Office2003NavigationBarRendererConverter))]
	public class Office2003NavigationBarRenderer : NavigationBarRenderer {

		private Border navigationBarBorder;
		private BackgroundFill navigationBarHeaderBackgroundFill;
		private Font navigationBarHeaderFont;
		private Color navigationBarHeaderForeColor;
		private int navigationBarHeaderPadding;
		private BackgroundFill navigationBarPanelBackgroundFill;
		private BackgroundFill navigationBarSplitterBackgroundFill;
		private BackgroundFill navigationBarSplitterDecorationBackBackgroundFill;
		private BackgroundFill navigationBarSplitterDecorationForeBackgroundFill;
		private BackgroundFill navigationBarSubHeaderBackgroundFill;
		private Font navigationBarSubHeaderFont;
		private Color navigationBarSubHeaderForeColor;
		private int navigationBarSubHeaderPadding;
		private BackgroundFill paneBackgroundFill;
		private BackgroundFill paneButtonBackgroundFill;
		private Color paneButtonDisabledForeColor;
		private Font paneButtonFont;
		private Color paneButtonForeColor;
		private BackgroundFill paneButtonHotBackgroundFill;
		private BackgroundFill paneButtonHotPressedBackgroundFill;
		private BackgroundFill paneButtonPressedBackgroundFill;
		private WindowsColorScheme colorScheme = WindowsColorScheme.WindowsDefault;

		/// <summary>
		/// Initializes a new instance of the <see cref="Office2003NavigationBarRenderer"/> class.
		/// </summary>
		public Office2003NavigationBarRenderer() : this(WindowsColorScheme.WindowsDefault) { }

		/// <summary>
		/// Initializes a new instance of the <see cref="Office2003NavigationBarRenderer"/> class.
		/// </summary>
		public Office2003NavigationBarRenderer(WindowsColorSchemeType colorSchemeType) : this(WindowsColorScheme.GetColorScheme(colorSchemeType)) { }

		/// <summary>
		/// Initializes a new instance of the <see cref="Office2003NavigationBarRenderer"/> class.
		/// </summary>
		public Office2003NavigationBarRenderer(WindowsColorScheme colorScheme) {
			this.colorScheme = colorScheme;
			this.ResetAll(true);
		}

		/// <summary>
		/// Called when properties of a border or a background fill are changed.
		/// </summary>
		private void OnBorderOrFill_PropertyChanged(object sender, System.EventArgs e) {
			OnPropertyChanged(e);
		}

		internal WindowsColorScheme RetrieveColorScheme() {
			return this.colorScheme;
		}

		/// <summary>
		/// Draws an image decoration.
		/// </summary>
		private void DrawDecorationImage(PaintEventArgs e, int left, int top) {
			// Draw a back image with a drop shadow
			this.navigationBarSplitterDecorationBackBackgroundFill.Draw(e.Graphics, new System.Drawing.Rectangle(left + 1, top + 1, 2, 2));
			this.navigationBarSplitterDecorationForeBackgroundFill.Draw(e.Graphics, new System.Drawing.Rectangle(left, top, 2, 2));
		}

		/// <summary>
		/// Draws an image decoration.
		/// </summary>
		private void DrawDecorationImage(PaintEventArgs e, System.Drawing.Rectangle bounds) {
			Pen decorationForePen = new Pen(this.paneButtonForeColor);

			SmoothingMode oldSmoothingMode = e.Graphics.SmoothingMode;
			e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;

			int centerX = bounds.Left + (bounds.Width - 6) / 2;
			int centerY = bounds.Top + (bounds.Height - 12) / 2;

			// Draw top left fore image
			e.Graphics.DrawLines(decorationForePen, new Point[] {
				new Point(centerX, centerY),
				new Point(centerX + 2, centerY + 2),
				new Point(centerX, centerY + 4),
				new Point(centerX + 1, centerY + 4),
				new Point(centerX + 3, centerY + 2),
				new Point(centerX + 1, centerY)
			});

			// Move it to the right
			centerX += 3;

			// Draw top right fore image
			e.Graphics.DrawLines(decorationForePen, new Point[] {
				new Point(centerX, centerY),
				new Point(centerX + 2, centerY + 2),
				new Point(centerX, centerY + 4),
				new Point(centerX + 1, centerY + 4),
				new Point(centerX + 3, centerY + 2),
				new Point(centerX + 1, centerY)
			});

			// Move it down
			centerX -= 2;
			centerY += 9;

			// Draw bottom fore image
			e.Graphics.DrawLines(decorationForePen, new Point[] {
				new Point(centerX, centerY),
				new Point(centerX + 4, centerY),
				new Point(centerX + 2, centerY + 2),
				new Point(centerX + 1, centerY + 1),
				new Point(centerX + 3, centerY + 1)
			});

			e.Graphics.SmoothingMode = oldSmoothingMode;

			decorationForePen.Dispose();
		}

		/// <summary>
		/// Gets the <see cref="WindowsColorSchemeType"/> to use as a base for the colors.
		/// </summary>
		/// <value>The <see cref="WindowsColorSchemeType"/> to use as a base for the colors.</value>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[RefreshProperties(RefreshProperties.All)]
		[Description("The WindowsColorSchemeType to use as a base for the colors.")]
		[DefaultValue(WindowsColorSchemeType.WindowsNormal)]
		[Category("Appearance")]
		public WindowsColorSchemeType BaseColorSchemeType {
			get { return this.colorScheme.BaseColorSchemeType; }
			set {
				if (this.colorScheme.BaseColorSchemeType == value) return;

				this.colorScheme = WindowsColorScheme.GetColorScheme(value);
				this.ResetAll(ResetAllPropertiesOnSystemColorChange);
			}
		}

		/// <summary>
		/// Releases the unmanaged resources used by the object and optionally releases the managed resources.
		/// </summary>
		/// <param name="disposing">true to release both managed and unmanaged resources; false to release only unmanaged resources.</param>
		protected override void Dispose(bool disposing) {
			base.Dispose(disposing);

			if (disposing) {
				if (this.navigationBarBorder != null) {
					this.navigationBarBorder.PropertyChanged -= new System.EventHandler(this.OnBorderOrFill_PropertyChanged);
					this.navigationBarBorder = null;
				}
				if (this.navigationBarHeaderBackgroundFill != null) {
					this.navigationBarHeaderBackgroundFill.PropertyChanged -= new System.EventHandler(this.OnBorderOrFill_PropertyChanged);
					this.navigationBarHeaderBackgroundFill = null;
				}
				if (this.navigationBarPanelBackgroundFill != null) {
					this.navigationBarPanelBackgroundFill.PropertyChanged -= new System.EventHandler(this.OnBorderOrFill_PropertyChanged);
					this.navigationBarPanelBackgroundFill = null;
				}
				if (this.navigationBarSplitterBackgroundFill != null) {
					this.navigationBarSplitterBackgroundFill.PropertyChanged -= new System.EventHandler(this.OnBorderOrFill_PropertyChanged);
					this.navigationBarSplitterBackgroundFill = null;
				}
				if (this.navigationBarSplitterDecorationBackBackgroundFill != null) {
					this.navigationBarSplitterDecorationBackBackgroundFill.PropertyChanged -= new System.EventHandler(this.OnBorderOrFill_PropertyChanged);
					this.navigationBarSplitterDecorationBackBackgroundFill = null;
				}
				if (this.navigationBarSplitterDecorationForeBackgroundFill != null) {
					this.navigationBarSplitterDecorationForeBackgroundFill.PropertyChanged -= new System.EventHandler(this.OnBorderOrFill_PropertyChanged);
					this.navigationBarSplitterDecorationForeBackgroundFill = null;
				}
				if (this.navigationBarSubHeaderBackgroundFill != null) {
					this.navigationBarSubHeaderBackgroundFill.PropertyChanged -= new System.EventHandler(this.OnBorderOrFill_PropertyChanged);
					this.navigationBarSubHeaderBackgroundFill = null;
				}
				if (this.paneBackgroundFill != null) {
					this.paneBackgroundFill.PropertyChanged -= new System.EventHandler(this.OnBorderOrFill_PropertyChanged);
					this.paneBackgroundFill = null;
				}
				if (this.paneButtonBackgroundFill != null) {
					this.paneButtonBackgroundFill.PropertyChanged -= new System.EventHandler(this.OnBorderOrFill_PropertyChanged);
					this.paneButtonBackgroundFill = null;
				}
				if (this.paneButtonHotBackgroundFill != null) {
					this.paneButtonHotBackgroundFill.PropertyChanged -= new System.EventHandler(this.OnBorderOrFill_PropertyChanged);
					this.paneButtonHotBackgroundFill = null;
				}
				if (this.paneButtonHotPressedBackgroundFill != null) {
					this.paneButtonHotPressedBackgroundFill.PropertyChanged -= new System.EventHandler(this.OnBorderOrFill_PropertyChanged);
					this.paneButtonHotPressedBackgroundFill = null;
				}
				if (this.paneButtonPressedBackgroundFill != null) {
					this.paneButtonPressedBackgroundFill.PropertyChanged -= new System.EventHandler(this.OnBorderOrFill_PropertyChanged);
					this.paneButtonPressedBackgroundFill = null;
				}
			}
		}

		/// <summary>
		/// Draws the background area surrounding and between elements in a <see cref="NavigationBar"/>.
		/// </summary>
		/// <param name="e">A <see cref="PaintEventArgs"/> that contains the event data.</param>
		/// <param name="bounds">The bounds of the background area.</param>
		/// <param name="navigationBar">The <see cref="NavigationBar"/> being drawn.</param>
		public override void DrawNavigationBarBackground(PaintEventArgs e, System.Drawing.Rectangle bounds, NavigationBar navigationBar) {
			// Cache values
			int borderWidth = this.navigationBarBorder.GetBorderWidth();

			// Fill interior
			e.Graphics.FillRectangle(System.Drawing.SystemBrushes.Window, bounds.Left + borderWidth, bounds.Top + borderWidth, bounds.Width - (borderWidth * 2), bounds.Height - (borderWidth * 2));

			// Draw border
			this.navigationBarBorder.Draw(e.Graphics, bounds);
		}

		/// <summary>
		/// Draws the header for a <see cref="NavigationBar"/>.
		/// </summary>
		/// <param name="e">A <see cref="PaintEventArgs"/> that contains the event data.</param>
		/// <param name="bounds">The bounds of the header.</param>
		/// <param name="navigationBar">The <see cref="NavigationBar"/> being drawn.</param>
		public override void DrawNavigationBarHeader(PaintEventArgs e, System.Drawing.Rectangle bounds, NavigationBar navigationBar) {
			if (navigationBar.SelectedPane == null) return;

			StringFormat stringFormat;

			// Fill background
			this.navigationBarHeaderBackgroundFill.Draw(e.Graphics, bounds);

			// Setup string format
			stringFormat = DrawingHelper.GetStringFormat(StringAlignment.Near, StringAlignment.Near, StringTrimming.EllipsisCharacter, false, false);

			// Draw the text
			bounds.Inflate(-this.navigationBarHeaderPadding - 2, -this.navigationBarHeaderPadding);
			DrawingHelper.DrawString(e.Graphics, navigationBar.SelectedPane.Text, this.navigationBarHeaderFont, this.navigationBarHeaderForeColor, bounds, stringFormat);

			// Cleanup
			stringFormat.Dispose();
		}

		/// <summary>
		/// Draws the header for a <see cref="NavigationBarPanel"/>.
		/// </summary>
		/// <param name="e">A <see cref="PaintEventArgs"/> that contains the event data.</param>
		/// <param name="bounds">The bounds of the header or sub-header.</param>
		/// <param name="navigationBarPanel">The <see cref="NavigationBarPanel"/> being drawn.</param>
		public override void DrawNavigationBarHeader(PaintEventArgs e, System.Drawing.Rectangle bounds, NavigationBarPanel navigationBarPanel) {
			switch (navigationBarPanel.Style) {
				case NavigationBarPanelStyle.Header:
					StringFormat stringFormat;

					// Fill background
					this.navigationBarHeaderBackgroundFill.Draw(e.Graphics, bounds);

					// Setup string format
					stringFormat = DrawingHelper.GetStringFormat(StringAlignment.Near, StringAlignment.Center, StringTrimming.EllipsisCharacter, false, false);

					// Draw the text
					bounds.Inflate(-this.navigationBarHeaderPadding - 2, 0);
					DrawingHelper.DrawString(e.Graphics, navigationBarPanel.Text, this.navigationBarHeaderFont, this.navigationBarHeaderForeColor, bounds, stringFormat);

					// Cleanup
					stringFormat.Dispose();
					break;
				case NavigationBarPanelStyle.SubHeader:
					StringFormat stringFormat2;

					// Fill background
					this.navigationBarSubHeaderBackgroundFill.Draw(e.Graphics, bounds);

					// Draw bottom border
					this.navigationBarBorder.Draw(e.Graphics, bounds, Sides.Bottom);

					// Setup string format
					stringFormat2 = DrawingHelper.GetStringFormat(StringAlignment.Near, StringAlignment.Center, StringTrimming.EllipsisCharacter, false, false);

					// Draw the text
					bounds.Height -= 1;
					bounds.Inflate(-this.navigationBarSubHeaderPadding - 6, 0);
					DrawingHelper.DrawString(e.Graphics, navigationBarPanel.Text, this.navigationBarSubHeaderFont, this.navigationBarSubHeaderForeColor, bounds, stringFormat2);

					// Cleanup
					stringFormat2.Dispose();
					break;
			}

			// Check for an image
			if (navigationBarPanel.Image != null) {
				DrawingHelper.DrawImage(e.Graphics, navigationBarPanel.Image, bounds.Right - navigationBarPanel.Image.Width, bounds.Top + ((bounds.Height - navigationBarPanel.Image.Height) / 2), navigationBarPanel.Image.Width, navigationBarPanel.Image.Height, 1.0f, System.Drawing.RotateFlipType.RotateNoneFlipNone);
			}
		}

		/// <summary>
		/// Draws the overflow area when required.
		/// </summary>
		/// <param name="e">A <see cref="PaintEventArgs"/> that contains the event data.</param>
		/// <param name="bounds">The bounds of the area.</param>
		/// <param name="navigationBar">The <see cref="NavigationBar"/> being drawn.</param>
		public override void DrawNavigationBarOverflowArea(PaintEventArgs e, System.Drawing.Rectangle bounds, NavigationBar navigationBar) {
			// Draw top border
			this.navigationBarBorder.Draw(e.Graphics, bounds, Sides.Top);

			// Move it down so the border doesn't get drawn on
			bounds = new System.Drawing.Rectangle(bounds.Left, bounds.Top + 1, bounds.Width, bounds.Height - 1);

			// Fill background
			this.paneButtonBackgroundFill.Draw(e.Graphics, bounds);
		}

		/// <summary>
		/// Draws the overflow menu button when required.
		/// </summary>
		/// <param name="e">A <see cref="PaintEventArgs"/> that contains the event data.</param>
		/// <param name="bounds">The bounds of the menu.</param>
		/// <param name="menuButton">The <see cref="NavigationBarOverflowMenuButton"/> being drawn.</param>
		public override void DrawNavigationBarOverflowMenuButton(PaintEventArgs e, System.Drawing.Rectangle bounds, NavigationBarOverflowMenuButton menuButton) {
			UIElementDrawState state = menuButton.GetDrawState();

			// Move it down so the border doesn't get drawn on
			bounds = new System.Drawing.Rectangle(bounds.Left, bounds.Top + 1, bounds.Width, bounds.Height - 1);

			// Draw based on current state
			if ((state & UIElementDrawState.Hot) == UIElementDrawState.Hot) {
				if ((state & UIElementDrawState.Pressed) == UIElementDrawState.Pressed)
					this.paneButtonHotPressedBackgroundFill.Draw(e.Graphics, bounds);
				else
					this.paneButtonHotBackgroundFill.Draw(e.Graphics, bounds);
			}
			else
				this.paneButtonBackgroundFill.Draw(e.Graphics, bounds);

			// Draw the decoration
			this.DrawDecorationImage(e, bounds);
		}

		/// <summary>
		/// Draws the background for a <see cref="NavigationBarPanel"/>.
		/// </summary>
		/// <param name="e">A <see cref="PaintEventArgs"/> that contains the event data.</param>
		/// <param name="bounds">The bounds of the background area.</param>
		/// <param name="navigationBarPanel">The <see cref="NavigationBarPanel"/> being drawn.</param>
		public override void DrawNavigationBarPanelBackground(PaintEventArgs e, System.Drawing.Rectangle bounds, NavigationBarPanel navigationBarPanel) {
			switch (navigationBarPanel.Style) {
				case NavigationBarPanelStyle.Header:
				case NavigationBarPanelStyle.SubHeader:
					this.paneBackgroundFill.Draw(e.Graphics, bounds);
					break;
				case NavigationBarPanelStyle.Normal:
					this.navigationBarPanelBackgroundFill.Draw(e.Graphics, bounds);
					break;
			}

			switch (navigationBarPanel.Style) {
				case NavigationBarPanelStyle.Normal:
				case NavigationBarPanelStyle.Header:
					// Draw border
					this.navigationBarBorder.Draw(e.Graphics, bounds);
					bounds.Offset(-this.navigationBarBorder.GetBorderWidth(), -this.navigationBarBorder.GetBorderWidth());
					break;
			}
		}

		/// <summary>
		/// Draws the splitter between a <see cref="NavigationBarPanel"/> and the <see cref="NavigationBar"/>.
		/// </summary>
		/// <param name="e">A <see cref="PaintEventArgs"/> that contains the event data.</param>
		/// <param name="bounds">The bounds of the splitter.</param>
		/// <param name="navigationBar">The <see cref="NavigationBar"/> being drawn.</param>
		public override void DrawNavigationBarSplitter(PaintEventArgs e, System.Drawing.Rectangle bounds, NavigationBar navigationBar) {
			// Create a solid clean look
			this.navigationBarSplitterBackgroundFill.Draw(e.Graphics, bounds);

			// Draw the grip decoration
			int numberOfGrips = 9;
			int imageWidth = 4;
			int imageHeight = 3;
			int totalImageWidth = (imageWidth * numberOfGrips) - 1;
			int left = bounds.Left + ((bounds.Width - totalImageWidth) / 2);
			int centerY = bounds.Top + ((bounds.Height - imageHeight) / 2);
			for (int i = 0; i < numberOfGrips; i++) {
				this.DrawDecorationImage(e, left, centerY);
				left += imageWidth;
			}
		}

		/// <summary>
		/// Draws the background of a <see cref="NavigationPane"/>.
		/// </summary>
		/// <param name="e">A <see cref="PaintEventArgs"/> that contains the event data.</param>
		/// <param name="bounds">The bounds of the area inside the pane but not including visible <see cref="NavigationPaneButton"/> instances.</param>
		/// <param name="navigationPane">The <see cref="NavigationPane"/> being drawn.</param>
		public override void DrawNavigationPaneBackground(PaintEventArgs e, System.Drawing.Rectangle bounds, NavigationPane navigationPane) {
			if (navigationPane.BackgroundFill != null) {
				navigationPane.BackgroundFill.Draw(e.Graphics, bounds);
				return;
			}

			this.paneBackgroundFill.Draw(e.Graphics, bounds);
		}

		/// <summary>
		/// Draws a button within a <see cref="NavigationPane"/>.
		/// </summary>
		/// <param name="e">A <see cref="PaintEventArgs"/> that contains the event data.</param>
		/// <param name="bounds">The bounds of the button.</param>
		/// <param name="button">The <see cref="NavigationPaneButton"/> being drawn.</param>
		public override void DrawNavigationPaneButton(PaintEventArgs e, System.Drawing.Rectangle bounds, NavigationPaneButton button) {
			// Draw top border
			this.navigationBarBorder.Draw(e.Graphics, bounds, Sides.Top);

			// Get the draw state
			UIElementDrawState state = button.GetDrawState();

			// Move it down so the border doesn't get drawn on and so the button has more of an overflow look
			bounds = new System.Drawing.Rectangle(bounds.Left, bounds.Top + 1, bounds.Width, bounds.Height - 1);

			// Perform custom drawing
			if ((state & UIElementDrawState.Selected) == UIElementDrawState.Selected) {
				if ((state & UIElementDrawState.Hot) == UIElementDrawState.Hot) {
					// Draw hot selected
					if (button.NavigationPane.ButtonHotPressedBackgroundFill != null)
						button.NavigationPane.ButtonHotPressedBackgroundFill.Draw(e.Graphics, bounds);
					else
						this.paneButtonHotPressedBackgroundFill.Draw(e.Graphics, bounds);
				}
				else {
					// Draw selected
					if (button.NavigationPane.ButtonPressedBackgroundFill != null)
						button.NavigationPane.ButtonPressedBackgroundFill.Draw(e.Graphics, bounds);
					else
						this.paneButtonPressedBackgroundFill.Draw(e.Graphics, bounds);
				}
			}
			else {
				if ((state & UIElementDrawState.Hot) == UIElementDrawState.Hot) {
					if ((state & UIElementDrawState.Pressed) == UIElementDrawState.Pressed) {
						// Draw hot pressed
						if (button.NavigationPane.ButtonHotPressedBackgroundFill != null)
							button.NavigationPane.ButtonHotPressedBackgroundFill.Draw(e.Graphics, bounds);
						else
							this.paneButtonHotPressedBackgroundFill.Draw(e.Graphics, bounds);
					}
					else {
						// Draw hot
						if (button.NavigationPane.ButtonHotBackgroundFill != null)
							button.NavigationPane.ButtonHotBackgroundFill.Draw(e.Graphics, bounds);
						else
							this.paneButtonHotBackgroundFill.Draw(e.Graphics, bounds);
					}
				}
				else {
					// Draw normal
					if (button.NavigationPane.ButtonBackgroundFill != null)
						button.NavigationPane.ButtonBackgroundFill.Draw(e.Graphics, bounds);
					else
						this.paneButtonBackgroundFill.Draw(e.Graphics, bounds);
				}
			}
			switch(button.NavigationPane.ButtonLocation) {
				case NavigationPaneButtonLocation.Bar:
					// Draw the image and text
					System.Drawing.Image image = button.NavigationPane.GetLargeImage();
					if (image != null) {
						int imageLeft = bounds.Left + ((NavigationPaneButtonHeight - image.Width) / 2);
						int imageTop = bounds.Top + ((NavigationPaneButtonHeight - image.Height) / 2) - 1;
						DrawingHelper.DrawImageShadow(e.Graphics, image, imageLeft + 2, imageTop + 2, 0.1f, RotateFlipType.RotateNoneFlipNone);
						DrawingHelper.DrawImage(e.Graphics, image, imageLeft, imageTop, image.Width, image.Height, (button.NavigationPane.Enabled ? 1.0F : 0.5F), System.Drawing.RotateFlipType.RotateNoneFlipNone);
					}

					// Draw the text
					StringFormat stringFormat = DrawingHelper.GetStringFormat(StringAlignment.Near, StringAlignment.Center, StringTrimming.EllipsisCharacter, false, false);
					DrawingHelper.DrawString(
						e.Graphics,
						button.NavigationPane.Text,
						(button.NavigationPane.ButtonFont != null ? button.NavigationPane.ButtonFont : this.paneButtonFont),
						(button.NavigationPane.Enabled ? ((button.NavigationPane.ButtonForeColor != System.Drawing.Color.Empty) ? button.NavigationPane.ButtonForeColor : this.paneButtonForeColor) : ((button.NavigationPane.ButtonDisabledForeColor != System.Drawing.Color.Empty) ? button.NavigationPane.ButtonDisabledForeColor : this.paneButtonDisabledForeColor)),
						new System.Drawing.Rectangle(bounds.Left + NavigationPaneButtonHeight + 3, bounds.Top, bounds.Right - (bounds.Left + NavigationPaneButtonHeight + 4), bounds.Height),
						stringFormat
					);
					stringFormat.Dispose();
					break;
				case NavigationPaneButtonLocation.Overflow:
					// Draw the image
					System.Drawing.Image image2 = button.NavigationPane.GetSmallImage();
					if (image2 != null) {
						int left = bounds.Left + ((bounds.Width - image2.Width) / 2);
						int top = bounds.Top + ((bounds.Height - image2.Height) / 2);
						DrawingHelper.DrawImage(e.Graphics, image2, left, top, image2.Width, image2.Height, (button.NavigationPane.Enabled ? 1.0F : 0.5F), System.Drawing.RotateFlipType.RotateNoneFlipNone);
					}
					else {
						image2 = button.NavigationPane.GetLargeImage();
						if (image2 != null) {
							int top = bounds.Top + ((bounds.Height - NavigationPaneButtonOverflowWidth) / 2);
							DrawingHelper.DrawImage(e.Graphics, image2, bounds.Left, top, NavigationPaneButtonOverflowWidth, NavigationPaneButtonOverflowWidth, (button.NavigationPane.Enabled ? 1.0F : 0.5F), System.Drawing.RotateFlipType.RotateNoneFlipNone);
						}
					}
					break;
			}
		}

		/// <summary>
		/// Measures a header for a <see cref="NavigationBar"/>.
		/// </summary>
		/// <param name="g">The <see cref="Graphics"/> surface to measure against.</param>
		/// <param name="navigationBar">The <see cref="NavigationBar"/> being measured.</param>
		/// <returns>The measured <see cref="System.Drawing.Size"/>.</returns>
		public override System.Drawing.Size MeasureNavigationBarHeader(Graphics g, NavigationBar navigationBar) {
			return new System.Drawing.Size(
				navigationBar.Width - (this.navigationBarBorder.GetBorderWidth() * 2),
				this.navigationBarHeaderPadding + this.navigationBarHeaderFont.Height + this.navigationBarHeaderPadding
			);
		}

		/// <summary>
		/// Measures the size of a header or sub-header in a <see cref="NavigationBarPanel"/> control.
		/// </summary>
		/// <param name="g">The <see cref="Graphics"/> surface to measure against.</param>
		/// <param name="navigationBarPanel">The <see cref="NavigationBarPanel"/> being measured.</param>
		/// <returns>The measured <see cref="System.Drawing.Size"/>.</returns>
		public override System.Drawing.Size MeasureNavigationBarHeader(Graphics g, NavigationBarPanel navigationBarPanel) {
			int minimumHeight = (navigationBarPanel.Image != null ? navigationBarPanel.Image.Height + 4 : 0);
			switch (navigationBarPanel.Style) {
				case NavigationBarPanelStyle.SubHeader:
					return new System.Drawing.Size(
						navigationBarPanel.Width,
						Math.Max(minimumHeight, this.navigationBarSubHeaderPadding + this.navigationBarSubHeaderFont.Height + this.navigationBarSubHeaderPadding) + 1
					);
				default:
					return new System.Drawing.Size(
						navigationBarPanel.Width - (this.navigationBarBorder.GetBorderWidth() * 2),
						Math.Max(minimumHeight, this.navigationBarHeaderPadding + this.navigationBarHeaderFont.Height + this.navigationBarHeaderPadding)
					);
			}
		}

		/// <summary>
		/// Gets or sets the border for a navigation bar.
		/// </summary>
		/// <value>A <b>Border</b> that represents the border for a navigation bar.</value>
		[Category("Appearance")]
		[Description("The border for a navigation bar.")]
		public Border NavigationBarBorder {
			get { return this.navigationBarBorder; }
			set {
				if (value == null) throw new ArgumentNullException();
				if (this.navigationBarBorder == value) return;

				// Detach event
				if (this.navigationBarBorder != null) this.navigationBarBorder.PropertyChanged -= new System.EventHandler(this.OnBorderOrFill_PropertyChanged);

				// Assign property
				this.navigationBarBorder = value;

				// Attach event
				if (this.navigationBarBorder != null) this.navigationBarBorder.PropertyChanged += new System.EventHandler(this.OnBorderOrFill_PropertyChanged);

				// Fire event
				OnPropertyChanged(System.EventArgs.Empty);
			}
		}

		/// <summary>
		/// Resets the <see cref="NavigationBarBorder"/> property to its default value.
		/// </summary>
		public virtual void ResetNavigationBarBorder() {
			this.NavigationBarBorder = new SimpleBorder(SimpleBorderStyle.Solid1Px, this.colorScheme.MenuBorder);
		}

		/// <summary>
		/// Determines whether the <see cref="NavigationBarBorder"/> property should be serialized.
		/// </summary>
		/// <returns>true if the property should be serialized; otherwise, false.</returns>
		public virtual bool ShouldSerializeNavigationBarBorder() {
			return ((this.NavigationBarBorder == null) || (!this.NavigationBarBorder.Equals(new SimpleBorder(SimpleBorderStyle.Solid1Px, this.colorScheme.MenuBorder))));
		}

		/// <summary>
		/// Gets or sets the <see cref="BackgroundFill"/> for the header of a <see cref="NavigationBar"/>.
		/// </summary>
		/// <value>A <see cref="BackgroundFill"/> for the header of a <see cref="NavigationBar"/>.</value>
		[Description("The BackgroundFill for the header of a NavigationBar.")]
		[Category("Appearance")]
		public BackgroundFill NavigationBarHeaderBackgroundFill {
			get { return this.navigationBarHeaderBackgroundFill; }
			set {
				if (value == null) throw new ArgumentNullException();
				if (this.navigationBarHeaderBackgroundFill == value) return;

				// Detach event
				if (this.navigationBarHeaderBackgroundFill != null) this.navigationBarHeaderBackgroundFill.PropertyChanged -= new System.EventHandler(this.OnBorderOrFill_PropertyChanged);

				// Assign property
				this.navigationBarHeaderBackgroundFill = value;

				// Attach event
				if (this.navigationBarHeaderBackgroundFill != null) this.navigationBarHeaderBackgroundFill.PropertyChanged += new System.EventHandler(this.OnBorderOrFill_PropertyChanged);

				// Fire event
				OnPropertyChanged(System.EventArgs.Empty);
			}
		}

		/// <summary>
		/// Resets the <see cref="NavigationBarHeaderBackgroundFill"/> property to its default value.
		/// </summary>
		public virtual void ResetNavigationBarHeaderBackgroundFill() {
			if (this.colorScheme.NavigationBarHeaderBackGradientBegin == this.colorScheme.NavigationBarHeaderBackGradientEnd) {
				this.NavigationBarHeaderBackgroundFill = new SolidColorBackgroundFill(this.colorScheme.NavigationBarHeaderBackGradientBegin);
			}
			else {
				this.NavigationBarHeaderBackgroundFill = new TwoColorLinearGradient(this.colorScheme.NavigationBarHeaderBackGradientBegin, this.colorScheme.NavigationBarHeaderBackGradientEnd, 90.0F, TwoColorLinearGradientStyle.Normal);
			}
		}

		/// <summary>
		/// Determines whether the <see cref="NavigationBarHeaderBackgroundFill"/> property should be serialized.
		/// </summary>
		/// <returns>true if the property should be serialized; otherwise, false.</returns>
		public virtual bool ShouldSerializeNavigationBarHeaderBackgroundFill() {
			if (this.colorScheme.NavigationBarHeaderBackGradientBegin == this.colorScheme.NavigationBarHeaderBackGradientEnd) {
				return ((this.NavigationBarHeaderBackgroundFill == null) || (!this.NavigationBarHeaderBackgroundFill.Equals(new SolidColorBackgroundFill(this.colorScheme.NavigationBarHeaderBackGradientBegin))));
			}
			else {
				return ((this.NavigationBarHeaderBackgroundFill == null) || (!this.NavigationBarHeaderBackgroundFill.Equals(new TwoColorLinearGradient(this.colorScheme.NavigationBarHeaderBackGradientBegin, this.colorScheme.NavigationBarHeaderBackGradientEnd, 90.0F, TwoColorLinearGradientStyle.Normal))));
			}
		}

		/// <summary>
		/// Gets or sets the <see cref="Font"/> to use when drawing the headers of a <see cref="NavigationBar"/>.
		/// </summary>
		/// <value>A <see cref="Font"/> specifying the font to use when drawing the headers of a <see cref="NavigationBar"/>. The default is a <b>12pt, Bold</b> font.</value>
		[Category("Appearance")]
		[Description("The Font to use when drawing the headers of a NavigationBar.")]
		public virtual Font NavigationBarHeaderFont {
			get { return this.navigationBarHeaderFont; }
			set {
				if (value == null) throw new ArgumentNullException();
				if ((this.navigationBarHeaderFont != null) && (this.navigationBarHeaderFont.Equals(value))) return;
				this.navigationBarHeaderFont = value;
				OnPropertyChanged(System.EventArgs.Empty);
			}
		}

		/// <summary>
		/// Resets the <see cref="NavigationBarHeaderFont"/> property to its default value.
		/// </summary>
		public virtual void ResetNavigationBarHeaderFont() {
			this.NavigationBarHeaderFont = new System.Drawing.Font(StringShifter.ShiftCharacters("ᒪᓛᓒᓊᓕ"), 12, FontStyle.Bold);
		}

		/// <summary>
		/// Determines whether the <see cref="NavigationBarHeaderFont"/> property should be serialized.
		/// </summary>
		/// <returns>true if the property should be serialized; otherwise, false.</returns>
		public virtual bool ShouldSerializeNavigationBarHeaderFont() {
			using (System.Drawing.Font defaultFont = new System.Drawing.Font(StringShifter.ShiftCharacters("ᒪᓛᓒᓊᓕ"), 12, FontStyle.Bold))
				return (!this.NavigationBarHeaderFont.Equals(defaultFont));
		}

		/// <summary>
		/// Gets or sets the foreground color of the header of a <see cref="NavigationBar"/>.
		/// </summary>
		/// <value>A <see cref="Color"/> that represents the foreground color of the header of a <see cref="NavigationBar"/>.</value>
		[Description("The foreground color of the header of a NavigationBar.")]
		[Category("Appearance")]
		public System.Drawing.Color NavigationBarHeaderForeColor {
			get { return this.navigationBarHeaderForeColor; }
			set {
				if (this.navigationBarHeaderForeColor == value) return;
				this.navigationBarHeaderForeColor = value;
				OnPropertyChanged(System.EventArgs.Empty);
			}
		}

		/// <summary>
		/// Resets the <see cref="NavigationBarHeaderForeColor"/> property to its default value.
		/// </summary>
		public virtual void ResetNavigationBarHeaderForeColor() {
			this.NavigationBarHeaderForeColor = this.colorScheme.NavigationBarHeaderText;
		}

		/// <summary>
		/// Determines whether the <see cref="NavigationBarHeaderForeColor"/> property should be serialized.
		/// </summary>
		/// <returns>true if the property should be serialized; otherwise, false.</returns>
		public virtual bool ShouldSerializeNavigationBarHeaderForeColor() {
			return (this.NavigationBarHeaderForeColor != this.colorScheme.NavigationBarHeaderText);
		}

		/// <summary>
		/// Gets or sets the padding to use when drawing the headers of a <see cref="NavigationBar"/>.
		/// </summary>
		/// <value>An <b>int</b> indicating the padding to use when drawing the headers of a <see cref="NavigationBar"/>. The default is <b>3</b>.</value>
		[Category("Appearance")]
		[Description("The padding to use when drawing the headers of a NavigationBar.")]
		public virtual int NavigationBarHeaderPadding {
			get { return this.navigationBarHeaderPadding; }
			set {
				if (this.navigationBarHeaderPadding == value) return;
				this.navigationBarHeaderPadding = value;
				OnPropertyChanged(System.EventArgs.Empty);
			}
		}

		/// <summary>
		/// Resets the <see cref="NavigationBarHeaderPadding"/> property to its default value.
		/// </summary>
		public virtual void ResetNavigationBarHeaderPadding() {
			this.NavigationBarHeaderPadding = 3;
		}

		/// <summary>
		/// Determines whether the <see cref="NavigationBarHeaderPadding"/> property should be serialized.
		/// </summary>
		/// <returns>true if the property should be serialized; otherwise, false.</returns>
		public virtual bool ShouldSerializeNavigationBarHeaderPadding() {
			return (this.NavigationBarHeaderPadding != 3);
		}

		/// <summary>
		/// Gets or sets the <see cref="BackgroundFill"/> for a <see cref="NavigationBarPanel"/>.
		/// </summary>
		/// <value>A <see cref="BackgroundFill"/> for a <see cref="NavigationBarPanel"/>.</value>
		[Description("The BackgroundFill for a NavigationBarPanel.")]
		[Category("Appearance")]
		public BackgroundFill NavigationBarPanelBackgroundFill {
			get { return this.navigationBarPanelBackgroundFill; }
			set {
				if (value == null) throw new ArgumentNullException();
				if (this.navigationBarPanelBackgroundFill == value) return;

				// Detach event
				if (this.navigationBarPanelBackgroundFill != null) this.navigationBarPanelBackgroundFill.PropertyChanged -= new System.EventHandler(this.OnBorderOrFill_PropertyChanged);

				// Assign property
				this.navigationBarPanelBackgroundFill = value;

				// Attach event
				if (this.navigationBarPanelBackgroundFill != null) this.navigationBarPanelBackgroundFill.PropertyChanged += new System.EventHandler(this.OnBorderOrFill_PropertyChanged);

				// Fire event
				OnPropertyChanged(System.EventArgs.Empty);
			}
		}

		/// <summary>
		/// Resets the <see cref="NavigationBarPanelBackgroundFill"/> property to its default value.
		/// </summary>
		public virtual void ResetNavigationBarPanelBackgroundFill() {
			this.NavigationBarPanelBackgroundFill = new SolidColorBackgroundFill(this.colorScheme.FormBackGradientEnd);
		}

		/// <summary>
		/// Determines whether the <see cref="NavigationBarPanelBackgroundFill"/> property should be serialized.
		/// </summary>
		/// <returns>true if the property should be serialized; otherwise, false.</returns>
		public virtual bool ShouldSerializeNavigationBarPanelBackgroundFill() {
			return ((this.NavigationBarPanelBackgroundFill == null) || (!this.NavigationBarPanelBackgroundFill.Equals(new SolidColorBackgroundFill(this.colorScheme.FormBackGradientEnd))));
		}

		/// <summary>
		/// Gets or sets the <see cref="BackgroundFill"/> for a navigation bar splitter.
		/// </summary>
		/// <value>A <see cref="BackgroundFill"/> for a navigation bar splitter.</value>
		[Description("The BackgroundFill for a navigation bar splitter.")]
		[Category("Appearance")]
		public BackgroundFill NavigationBarSplitterBackgroundFill {
			get { return this.navigationBarSplitterBackgroundFill; }
			set {
				if (value == null) throw new ArgumentNullException();
				if (this.navigationBarSplitterBackgroundFill == value) return;

				// Detach event
				if (this.navigationBarSplitterBackgroundFill != null) this.navigationBarSplitterBackgroundFill.PropertyChanged -= new System.EventHandler(this.OnBorderOrFill_PropertyChanged);

				// Assign property
				this.navigationBarSplitterBackgroundFill = value;

				// Attach event
				if (this.navigationBarSplitterBackgroundFill != null) this.navigationBarSplitterBackgroundFill.PropertyChanged += new System.EventHandler(this.OnBorderOrFill_PropertyChanged);

				// Fire event
				OnPropertyChanged(System.EventArgs.Empty);
			}
		}

		/// <summary>
		/// Resets the <see cref="NavigationBarSplitterBackgroundFill"/> property to its default value.
		/// </summary>
		public virtual void ResetNavigationBarSplitterBackgroundFill() {
			if (this.colorScheme.NavigationBarHeaderBackGradientBegin == this.colorScheme.NavigationBarHeaderBackGradientEnd) {
				this.NavigationBarSplitterBackgroundFill = new SolidColorBackgroundFill(this.colorScheme.NavigationBarHeaderBackGradientBegin);
			}
			else {
				this.NavigationBarSplitterBackgroundFill = new TwoColorLinearGradient(this.colorScheme.NavigationBarHeaderBackGradientBegin, this.colorScheme.NavigationBarHeaderBackGradientEnd, 90.0F, TwoColorLinearGradientStyle.Normal);
			}
		}

		/// <summary>
		/// Determines whether the <see cref="NavigationBarSplitterBackgroundFill"/> property should be serialized.
		/// </summary>
		/// <returns>true if the property should be serialized; otherwise, false.</returns>
		public virtual bool ShouldSerializeNavigationBarSplitterBackgroundFill() {
			if (this.colorScheme.NavigationBarHeaderBackGradientBegin == this.colorScheme.NavigationBarHeaderBackGradientEnd) {
				return ((this.NavigationBarSplitterBackgroundFill == null) || (!this.NavigationBarSplitterBackgroundFill.Equals(new SolidColorBackgroundFill(this.colorScheme.NavigationBarHeaderBackGradientBegin))));
			}
			else {
				return ((this.NavigationBarSplitterBackgroundFill == null) || (!this.NavigationBarSplitterBackgroundFill.Equals(new TwoColorLinearGradient(this.colorScheme.NavigationBarHeaderBackGradientBegin, this.colorScheme.NavigationBarHeaderBackGradientEnd, 90.0F, TwoColorLinearGradientStyle.Normal))));
			}
		}

		/// <summary>
		/// Gets or sets the <see cref="BackgroundFill"/> for a background navigation bar splitter decoration.
		/// </summary>
		/// <value>A <see cref="BackgroundFill"/> for a background navigation bar splitter decoration.</value>
		[Description("The BackgroundFill for a background navigation bar splitter decoration.")]
		[Category("Appearance")]
		public BackgroundFill NavigationBarSplitterDecorationBackBackgroundFill {
			get { return this.navigationBarSplitterDecorationBackBackgroundFill; }
			set {
				if (value == null) throw new ArgumentNullException();
				if (this.navigationBarSplitterDecorationBackBackgroundFill == value) return;

				// Detach event
				if (this.navigationBarSplitterDecorationBackBackgroundFill != null) this.navigationBarSplitterDecorationBackBackgroundFill.PropertyChanged -= new System.EventHandler(this.OnBorderOrFill_PropertyChanged);

				// Assign property
				this.navigationBarSplitterDecorationBackBackgroundFill = value;

				// Attach event
				if (this.navigationBarSplitterDecorationBackBackgroundFill != null) this.navigationBarSplitterDecorationBackBackgroundFill.PropertyChanged += new System.EventHandler(this.OnBorderOrFill_PropertyChanged);

				// Fire event
				OnPropertyChanged(System.EventArgs.Empty);
			}
		}

		/// <summary>
		/// Resets the <see cref="NavigationBarSplitterDecorationBackBackgroundFill"/> property to its default value.
		/// </summary>
		public virtual void ResetNavigationBarSplitterDecorationBackBackgroundFill() {
			this.NavigationBarSplitterDecorationBackBackgroundFill = new SolidColorBackgroundFill(System.Drawing.Color.FromArgb(255, 255, 255));
		}

		/// <summary>
		/// Determines whether the <see cref="NavigationBarSplitterDecorationBackBackgroundFill"/> property should be serialized.
		/// </summary>
		/// <returns>true if the property should be serialized; otherwise, false.</returns>
		public virtual bool ShouldSerializeNavigationBarSplitterDecorationBackBackgroundFill() {
			return ((this.NavigationBarSplitterDecorationBackBackgroundFill == null) || (!this.NavigationBarSplitterDecorationBackBackgroundFill.Equals(new SolidColorBackgroundFill(System.Drawing.Color.FromArgb(255, 255, 255)))));
		}

		/// <summary>
		/// Gets or sets the <see cref="BackgroundFill"/> for a foreground navigation bar splitter decoration.
		/// </summary>
		/// <value>A <see cref="BackgroundFill"/> for a foreground navigation bar splitter decoration.</value>
		[Description("The BackgroundFill for a foreground navigation bar splitter decoration.")]
		[Category("Appearance")]
		public BackgroundFill NavigationBarSplitterDecorationForeBackgroundFill {
			get { return this.navigationBarSplitterDecorationForeBackgroundFill; }
			set {
				if (value == null) throw new ArgumentNullException();
				if (this.navigationBarSplitterDecorationForeBackgroundFill == value) return;

				// Detach event
				if (this.navigationBarSplitterDecorationForeBackgroundFill != null) this.navigationBarSplitterDecorationForeBackgroundFill.PropertyChanged -= new System.EventHandler(this.OnBorderOrFill_PropertyChanged);

				// Assign property
				this.navigationBarSplitterDecorationForeBackgroundFill = value;

				// Attach event
				if (this.navigationBarSplitterDecorationForeBackgroundFill != null) this.navigationBarSplitterDecorationForeBackgroundFill.PropertyChanged += new System.EventHandler(this.OnBorderOrFill_PropertyChanged);

				// Fire event
				OnPropertyChanged(System.EventArgs.Empty);
			}
		}

		/// <summary>
		/// Resets the <see cref="NavigationBarSplitterDecorationForeBackgroundFill"/> property to its default value.
		/// </summary>
		public virtual void ResetNavigationBarSplitterDecorationForeBackgroundFill() {
			this.NavigationBarSplitterDecorationForeBackgroundFill = new SolidColorBackgroundFill(System.Drawing.Color.FromArgb(128, 0, 0, 0));
		}

		/// <summary>
		/// Determines whether the <see cref="NavigationBarSplitterDecorationForeBackgroundFill"/> property should be serialized.
		/// </summary>
		/// <returns>true if the property should be serialized; otherwise, false.</returns>
		public virtual bool ShouldSerializeNavigationBarSplitterDecorationForeBackgroundFill() {
			return ((this.NavigationBarSplitterDecorationForeBackgroundFill == null) || (!this.NavigationBarSplitterDecorationForeBackgroundFill.Equals(new SolidColorBackgroundFill(System.Drawing.Color.FromArgb(128, 0, 0, 0)))));
		}

		/// <summary>
		/// Gets or sets the <see cref="BackgroundFill"/> for sub-headers of a <see cref="NavigationBar"/>.
		/// </summary>
		/// <value>A <see cref="BackgroundFill"/> for sub-headers of a <see cref="NavigationBar"/>.</value>
		[Description("The BackgroundFill for sub-headers of a NavigationBar.")]
		[Category("Appearance")]
		public BackgroundFill NavigationBarSubHeaderBackgroundFill {
			get { return this.navigationBarSubHeaderBackgroundFill; }
			set {
				if (value == null) throw new ArgumentNullException();
				if (this.navigationBarSubHeaderBackgroundFill == value) return;

				// Detach event
				if (this.navigationBarSubHeaderBackgroundFill != null) this.navigationBarSubHeaderBackgroundFill.PropertyChanged -= new System.EventHandler(this.OnBorderOrFill_PropertyChanged);

				// Assign property
				this.navigationBarSubHeaderBackgroundFill = value;

				// Attach event
				if (this.navigationBarSubHeaderBackgroundFill != null) this.navigationBarSubHeaderBackgroundFill.PropertyChanged += new System.EventHandler(this.OnBorderOrFill_PropertyChanged);

				// Fire event
				OnPropertyChanged(System.EventArgs.Empty);
			}
		}

		/// <summary>
		/// Resets the <see cref="NavigationBarSubHeaderBackgroundFill"/> property to its default value.
		/// </summary>
		public virtual void ResetNavigationBarSubHeaderBackgroundFill() {
			if (this.colorScheme.FormBackGradientEnd == this.colorScheme.FormBackGradientBegin) {
				this.NavigationBarSubHeaderBackgroundFill = new SolidColorBackgroundFill(this.colorScheme.FormBackGradientEnd);
			}
			else {
				this.NavigationBarSubHeaderBackgroundFill = new TwoColorLinearGradient(this.colorScheme.FormBackGradientEnd, this.colorScheme.FormBackGradientBegin, 90.0F, TwoColorLinearGradientStyle.Normal);
			}
		}

		/// <summary>
		/// Determines whether the <see cref="NavigationBarSubHeaderBackgroundFill"/> property should be serialized.
		/// </summary>
		/// <returns>true if the property should be serialized; otherwise, false.</returns>
		public virtual bool ShouldSerializeNavigationBarSubHeaderBackgroundFill() {
			if (this.colorScheme.FormBackGradientEnd == this.colorScheme.FormBackGradientBegin) {
				return ((this.NavigationBarSubHeaderBackgroundFill == null) || (!this.NavigationBarSubHeaderBackgroundFill.Equals(new SolidColorBackgroundFill(this.colorScheme.FormBackGradientEnd))));
			}
			else {
				return ((this.NavigationBarSubHeaderBackgroundFill == null) || (!this.NavigationBarSubHeaderBackgroundFill.Equals(new TwoColorLinearGradient(this.colorScheme.FormBackGradientEnd, this.colorScheme.FormBackGradientBegin, 90.0F, TwoColorLinearGradientStyle.Normal))));
			}
		}

		/// <summary>
		/// Gets or sets the <see cref="Font"/> to use when drawing the sub-headers of a <see cref="NavigationBar"/>.
		/// </summary>
		/// <value>A <see cref="Font"/> specifying the font to use when drawing the sub-headers of a <see cref="NavigationBar"/>. The default is an <b>8pt</b> font.</value>
		[Description("The Font to use when drawing the sub-headers of a NavigationBar.")]
		[Category("Appearance")]
		public virtual Font NavigationBarSubHeaderFont {
			get { return this.navigationBarSubHeaderFont; }
			set {
				if (value == null) throw new ArgumentNullException();
				if ((this.navigationBarSubHeaderFont != null) && (this.navigationBarSubHeaderFont.Equals(value))) return;
				this.navigationBarSubHeaderFont = value;
				OnPropertyChanged(System.EventArgs.Empty);
			}
		}

		/// <summary>
		/// Resets the <see cref="NavigationBarSubHeaderFont"/> property to its default value.
		/// </summary>
		public virtual void ResetNavigationBarSubHeaderFont() {
			this.NavigationBarSubHeaderFont = new System.Drawing.Font(StringShifter.ShiftCharacters("ᒽᓊᓑᓘᓖᓊ"), 8);
		}

		/// <summary>
		/// Determines whether the <see cref="NavigationBarSubHeaderFont"/> property should be serialized.
		/// </summary>
		/// <returns>true if the property should be serialized; otherwise, false.</returns>
		public virtual bool ShouldSerializeNavigationBarSubHeaderFont() {
			using (System.Drawing.Font defaultFont = new System.Drawing.Font(StringShifter.ShiftCharacters("ᒽᓊᓑᓘᓖᓊ"), 8))
				return (!this.NavigationBarSubHeaderFont.Equals(defaultFont));
		}

		/// <summary>
		/// Gets or sets the foreground color of the headers of a <see cref="NavigationBar"/>.
		/// </summary>
		/// <value>A <see cref="Color"/> that represents the foreground color of the headers of a <see cref="NavigationBar"/>.</value>
		[Description("The foreground color of the headers of a NavigationBar.")]
		[Category("Appearance")]
		public System.Drawing.Color NavigationBarSubHeaderForeColor {
			get { return this.navigationBarSubHeaderForeColor; }
			set {
				if (this.navigationBarSubHeaderForeColor == value) return;
				this.navigationBarSubHeaderForeColor = value;
				OnPropertyChanged(System.EventArgs.Empty);
			}
		}

		/// <summary>
		/// Resets the <see cref="NavigationBarSubHeaderForeColor"/> property to its default value.
		/// </summary>
		public virtual void ResetNavigationBarSubHeaderForeColor() {
			this.NavigationBarSubHeaderForeColor = this.colorScheme.BarButtonText;
		}

		/// <summary>
		/// Determines whether the <see cref="NavigationBarSubHeaderForeColor"/> property should be serialized.
		/// </summary>
		/// <returns>true if the property should be serialized; otherwise, false.</returns>
		public virtual bool ShouldSerializeNavigationBarSubHeaderForeColor() {
			return (this.NavigationBarSubHeaderForeColor != this.colorScheme.BarButtonText);
		}

		/// <summary>
		/// Gets or sets the padding to use when drawing the sub-headers of a <see cref="NavigationBar"/>.
		/// </summary>
		/// <value>An <b>int</b> indicating the padding to use when drawing the sub-headers of a <see cref="NavigationBar"/>. The default is <b>2</b>.</value>
		[Description("The padding to use when drawing the sub-headers of a NavigationBar.")]
		[Category("Appearance")]
		public virtual int NavigationBarSubHeaderPadding {
			get { return this.navigationBarSubHeaderPadding; }
			set {
				if (this.navigationBarSubHeaderPadding == value) return;
				this.navigationBarSubHeaderPadding = value;
				OnPropertyChanged(System.EventArgs.Empty);
			}
		}

		/// <summary>
		/// Resets the <see cref="NavigationBarSubHeaderPadding"/> property to its default value.
		/// </summary>
		public virtual void ResetNavigationBarSubHeaderPadding() {
			this.NavigationBarSubHeaderPadding = 2;
		}

		/// <summary>
		/// Determines whether the <see cref="NavigationBarSubHeaderPadding"/> property should be serialized.
		/// </summary>
		/// <returns>true if the property should be serialized; otherwise, false.</returns>
		public virtual bool ShouldSerializeNavigationBarSubHeaderPadding() {
			return (this.NavigationBarSubHeaderPadding != 2);
		}

		/// <summary>
		/// Gets or sets the <see cref="BackgroundFill"/> for a navigation pane.
		/// </summary>
		/// <value>A <see cref="BackgroundFill"/> for a navigation pane.</value>
		[Description("The BackgroundFill for a navigation pane.")]
		[Category("Appearance")]
		public BackgroundFill NavigationPaneDefaultBackgroundFill {
			get { return this.paneBackgroundFill; }
			set {
				if (value == null) throw new ArgumentNullException();
				if (this.paneBackgroundFill == value) return;

				// Detach event
				if (this.paneBackgroundFill != null) this.paneBackgroundFill.PropertyChanged -= new System.EventHandler(this.OnBorderOrFill_PropertyChanged);

				// Assign property
				this.paneBackgroundFill = value;

				// Attach event
				if (this.paneBackgroundFill != null) this.paneBackgroundFill.PropertyChanged += new System.EventHandler(this.OnBorderOrFill_PropertyChanged);

				// Fire event
				OnPropertyChanged(System.EventArgs.Empty);
			}
		}

		/// <summary>
		/// Resets the <see cref="NavigationPaneDefaultBackgroundFill"/> property to its default value.
		/// </summary>
		public virtual void ResetNavigationPaneDefaultBackgroundFill() {
			this.NavigationPaneDefaultBackgroundFill = new SolidColorBackgroundFill(System.Drawing.SystemColors.Window);
		}

		/// <summary>
		/// Determines whether the <see cref="NavigationPaneDefaultBackgroundFill"/> property should be serialized.
		/// </summary>
		/// <returns>true if the property should be serialized; otherwise, false.</returns>
		public virtual bool ShouldSerializeNavigationPaneDefaultBackgroundFill() {
			return ((this.NavigationPaneDefaultBackgroundFill == null) || (!this.NavigationPaneDefaultBackgroundFill.Equals(new SolidColorBackgroundFill(System.Drawing.SystemColors.Window))));
		}

		/// <summary>
		/// Gets or sets the <see cref="BackgroundFill"/> for a navigation pane button.
		/// </summary>
		/// <value>A <see cref="BackgroundFill"/> for a navigation pane button.</value>
		[Description("The BackgroundFill for a navigation pane button.")]
		[Category("Appearance")]
		public BackgroundFill NavigationPaneDefaultButtonBackgroundFill {
			get { return this.paneButtonBackgroundFill; }
			set {
				if (value == null) throw new ArgumentNullException();
				if (this.paneButtonBackgroundFill == value) return;

				// Detach event
				if (this.paneButtonBackgroundFill != null) this.paneButtonBackgroundFill.PropertyChanged -= new System.EventHandler(this.OnBorderOrFill_PropertyChanged);

				// Assign property
				this.paneButtonBackgroundFill = value;

				// Attach event
				if (this.paneButtonBackgroundFill != null) this.paneButtonBackgroundFill.PropertyChanged += new System.EventHandler(this.OnBorderOrFill_PropertyChanged);

				// Fire event
				OnPropertyChanged(System.EventArgs.Empty);
			}
		}

		/// <summary>
		/// Resets the <see cref="NavigationPaneDefaultButtonBackgroundFill"/> property to its default value.
		/// </summary>
		public virtual void ResetNavigationPaneDefaultButtonBackgroundFill() {
			if (this.colorScheme.NavigationPaneButtonBackGradientBegin == this.colorScheme.NavigationPaneButtonBackGradientEnd) {
				this.NavigationPaneDefaultButtonBackgroundFill = new SolidColorBackgroundFill(this.colorScheme.NavigationPaneButtonBackGradientBegin);
			}
			else {
				this.NavigationPaneDefaultButtonBackgroundFill = new TwoColorLinearGradient(this.colorScheme.NavigationPaneButtonBackGradientBegin, this.colorScheme.NavigationPaneButtonBackGradientEnd, 90.0F, TwoColorLinearGradientStyle.Normal);
			}
		}

		/// <summary>
		/// Determines whether the <see cref="NavigationPaneDefaultButtonBackgroundFill"/> property should be serialized.
		/// </summary>
		/// <returns>true if the property should be serialized; otherwise, false.</returns>
		public virtual bool ShouldSerializeNavigationPaneDefaultButtonBackgroundFill() {
			if (this.colorScheme.NavigationPaneButtonBackGradientBegin == this.colorScheme.NavigationPaneButtonBackGradientEnd) {
				return ((this.NavigationPaneDefaultButtonBackgroundFill == null) || (!this.NavigationPaneDefaultButtonBackgroundFill.Equals(new SolidColorBackgroundFill(this.colorScheme.NavigationPaneButtonBackGradientBegin))));
			}
			else {
				return ((this.NavigationPaneDefaultButtonBackgroundFill == null) || (!this.NavigationPaneDefaultButtonBackgroundFill.Equals(new TwoColorLinearGradient(this.colorScheme.NavigationPaneButtonBackGradientBegin, this.colorScheme.NavigationPaneButtonBackGradientEnd, 90.0F, TwoColorLinearGradientStyle.Normal))));
			}
		}

		/// <summary>
		/// Gets or sets the foreground color of a disabled navigation pane button.
		/// </summary>
		/// <value>A <see cref="Color"/> that represents the foreground color of a disabled navigation pane button.</value>
		[Description("The foreground color of a disabled navigation pane button.")]
		[Category("Appearance")]
		public System.Drawing.Color NavigationPaneDefaultButtonDisabledForeColor {
			get { return this.paneButtonDisabledForeColor; }
			set {
				if (this.paneButtonDisabledForeColor == value) return;
				this.paneButtonDisabledForeColor = value;
				OnPropertyChanged(System.EventArgs.Empty);
			}
		}

		/// <summary>
		/// Resets the <see cref="NavigationPaneDefaultButtonDisabledForeColor"/> property to its default value.
		/// </summary>
		public virtual void ResetNavigationPaneDefaultButtonDisabledForeColor() {
			this.NavigationPaneDefaultButtonDisabledForeColor = this.colorScheme.BarButtonTextDisabled;
		}

		/// <summary>
		/// Determines whether the <see cref="NavigationPaneDefaultButtonDisabledForeColor"/> property should be serialized.
		/// </summary>
		/// <returns>true if the property should be serialized; otherwise, false.</returns>
		public virtual bool ShouldSerializeNavigationPaneDefaultButtonDisabledForeColor() {
			return (this.NavigationPaneDefaultButtonDisabledForeColor != this.colorScheme.BarButtonTextDisabled);
		}

		/// <summary>
		/// Gets or sets the <see cref="Font"/> to use when drawing a <see cref="NavigationPaneButton"/>.
		/// </summary>
		/// <value>A <see cref="Font"/> specifying the font to use when drawing a <see cref="NavigationPaneButton"/>. The default is an <b>8pt, Bold</b> font.</value>
		[Description("The Font to use when drawing a NavigationPaneButton.")]
		[Category("Appearance")]
		public virtual Font NavigationPaneDefaultButtonFont {
			get { return this.paneButtonFont; }
			set {
				if (value == null) throw new ArgumentNullException();
				if ((this.paneButtonFont != null) && (this.paneButtonFont.Equals(value))) return;
				this.paneButtonFont = value;
				OnPropertyChanged(System.EventArgs.Empty);
			}
		}

		/// <summary>
		/// Resets the <see cref="NavigationPaneDefaultButtonFont"/> property to its default value.
		/// </summary>
		public virtual void ResetNavigationPaneDefaultButtonFont() {
			this.NavigationPaneDefaultButtonFont = new System.Drawing.Font(StringShifter.ShiftCharacters("ᒽᓊᓑᓘᓖᓊ"), 8, FontStyle.Bold);
		}

		/// <summary>
		/// Determines whether the <see cref="NavigationPaneDefaultButtonFont"/> property should be serialized.
		/// </summary>
		/// <returns>true if the property should be serialized; otherwise, false.</returns>
		public virtual bool ShouldSerializeNavigationPaneDefaultButtonFont() {
			using (System.Drawing.Font defaultFont = new System.Drawing.Font(StringShifter.ShiftCharacters("ᒽᓊᓑᓘᓖᓊ"), 8, FontStyle.Bold))
				return (!this.NavigationPaneDefaultButtonFont.Equals(defaultFont));
		}

		/// <summary>
		/// Gets or sets the foreground color of a navigation pane button.
		/// </summary>
		/// <value>A <see cref="Color"/> that represents the foreground color of a navigation pane button.</value>
		[Description("The foreground color of a navigation pane button.")]
		[Category("Appearance")]
		public System.Drawing.Color NavigationPaneDefaultButtonForeColor {
			get { return this.paneButtonForeColor; }
			set {
				if (this.paneButtonForeColor == value) return;
				this.paneButtonForeColor = value;
				OnPropertyChanged(System.EventArgs.Empty);
			}
		}

		/// <summary>
		/// Resets the <see cref="NavigationPaneDefaultButtonForeColor"/> property to its default value.
		/// </summary>
		public virtual void ResetNavigationPaneDefaultButtonForeColor() {
			this.NavigationPaneDefaultButtonForeColor = this.colorScheme.BarButtonText;
		}

		/// <summary>
		/// Determines whether the <see cref="NavigationPaneDefaultButtonForeColor"/> property should be serialized.
		/// </summary>
		/// <returns>true if the property should be serialized; otherwise, false.</returns>
		public virtual bool ShouldSerializeNavigationPaneDefaultButtonForeColor() {
			return (this.NavigationPaneDefaultButtonForeColor != this.colorScheme.BarButtonText);
		}

		/// <summary>
		/// Gets or sets the <see cref="BackgroundFill"/> for a navigation pane button in a hot state.
		/// </summary>
		/// <value>A <see cref="BackgroundFill"/> for a navigation pane button in a hot state.</value>
		[Description("The BackgroundFill for a navigation pane button in a hot state.")]
		[Category("Appearance")]
		public BackgroundFill NavigationPaneDefaultButtonHotBackgroundFill {
			get { return this.paneButtonHotBackgroundFill; }
			set {
				if (value == null) throw new ArgumentNullException();
				if (this.paneButtonHotBackgroundFill == value) return;

				// Detach event
				if (this.paneButtonHotBackgroundFill != null) this.paneButtonHotBackgroundFill.PropertyChanged -= new System.EventHandler(this.OnBorderOrFill_PropertyChanged);

				// Assign property
				this.paneButtonHotBackgroundFill = value;

				// Attach event
				if (this.paneButtonHotBackgroundFill != null) this.paneButtonHotBackgroundFill.PropertyChanged += new System.EventHandler(this.OnBorderOrFill_PropertyChanged);

				// Fire event
				OnPropertyChanged(System.EventArgs.Empty);
			}
		}

		/// <summary>
		/// Resets the <see cref="NavigationPaneDefaultButtonHotBackgroundFill"/> property to its default value.
		/// </summary>
		public virtual void ResetNavigationPaneDefaultButtonHotBackgroundFill() {
			if (this.colorScheme.NavigationPaneButtonHotBackGradientBegin == this.colorScheme.NavigationPaneButtonHotBackGradientEnd) {
				this.NavigationPaneDefaultButtonHotBackgroundFill = new SolidColorBackgroundFill(this.colorScheme.NavigationPaneButtonHotBackGradientBegin);
			}
			else {
				this.NavigationPaneDefaultButtonHotBackgroundFill = new TwoColorLinearGradient(this.colorScheme.NavigationPaneButtonHotBackGradientBegin, this.colorScheme.NavigationPaneButtonHotBackGradientEnd, 90.0F, TwoColorLinearGradientStyle.Normal);
			}
		}

		/// <summary>
		/// Determines whether the <see cref="NavigationPaneDefaultButtonHotBackgroundFill"/> property should be serialized.
		/// </summary>
		/// <returns>true if the property should be serialized; otherwise, false.</returns>
		public virtual bool ShouldSerializeNavigationPaneDefaultButtonHotBackgroundFill() {
			if (this.colorScheme.NavigationPaneButtonHotBackGradientBegin == this.colorScheme.NavigationPaneButtonHotBackGradientEnd) {
				return ((this.NavigationPaneDefaultButtonHotBackgroundFill == null) || (!this.NavigationPaneDefaultButtonHotBackgroundFill.Equals(new SolidColorBackgroundFill(this.colorScheme.NavigationPaneButtonHotBackGradientBegin))));
			}
			else {
				return ((this.NavigationPaneDefaultButtonHotBackgroundFill == null) || (!this.NavigationPaneDefaultButtonHotBackgroundFill.Equals(new TwoColorLinearGradient(this.colorScheme.NavigationPaneButtonHotBackGradientBegin, this.colorScheme.NavigationPaneButtonHotBackGradientEnd, 90.0F, TwoColorLinearGradientStyle.Normal))));
			}
		}

		/// <summary>
		/// Gets or sets the <see cref="BackgroundFill"/> for a navigation pane button in a hot pressed state.
		/// </summary>
		/// <value>A <see cref="BackgroundFill"/> for a navigation pane button in a hot pressed state.</value>
		[Description("The BackgroundFill for a navigation pane button in a hot pressed state.")]
		[Category("Appearance")]
		public BackgroundFill NavigationPaneDefaultButtonHotPressedBackgroundFill {
			get { return this.paneButtonHotPressedBackgroundFill; }
			set {
				if (value == null) throw new ArgumentNullException();
				if (this.paneButtonHotPressedBackgroundFill == value) return;

				// Detach event
				if (this.paneButtonHotPressedBackgroundFill != null) this.paneButtonHotPressedBackgroundFill.PropertyChanged -= new System.EventHandler(this.OnBorderOrFill_PropertyChanged);

				// Assign property
				this.paneButtonHotPressedBackgroundFill = value;

				// Attach event
				if (this.paneButtonHotPressedBackgroundFill != null) this.paneButtonHotPressedBackgroundFill.PropertyChanged += new System.EventHandler(this.OnBorderOrFill_PropertyChanged);

				// Fire event
				OnPropertyChanged(System.EventArgs.Empty);
			}
		}

		/// <summary>
		/// Resets the <see cref="NavigationPaneDefaultButtonHotPressedBackgroundFill"/> property to its default value.
		/// </summary>
		public virtual void ResetNavigationPaneDefaultButtonHotPressedBackgroundFill() {
			if (this.colorScheme.NavigationPaneButtonHotPressedBackGradientBegin == this.colorScheme.NavigationPaneButtonHotPressedBackGradientEnd) {
				this.NavigationPaneDefaultButtonHotPressedBackgroundFill = new SolidColorBackgroundFill(this.colorScheme.NavigationPaneButtonHotPressedBackGradientBegin);
			}
			else {
				this.NavigationPaneDefaultButtonHotPressedBackgroundFill = new TwoColorLinearGradient(this.colorScheme.NavigationPaneButtonHotPressedBackGradientBegin, this.colorScheme.NavigationPaneButtonHotPressedBackGradientEnd, 90.0F, TwoColorLinearGradientStyle.Normal);
			}
		}

		/// <summary>
		/// Determines whether the <see cref="NavigationPaneDefaultButtonHotPressedBackgroundFill"/> property should be serialized.
		/// </summary>
		/// <returns>true if the property should be serialized; otherwise, false.</returns>
		public virtual bool ShouldSerializeNavigationPaneDefaultButtonHotPressedBackgroundFill() {
			if (this.colorScheme.NavigationPaneButtonHotPressedBackGradientBegin == this.colorScheme.NavigationPaneButtonHotPressedBackGradientEnd) {
				return ((this.NavigationPaneDefaultButtonHotPressedBackgroundFill == null) || (!this.NavigationPaneDefaultButtonHotPressedBackgroundFill.Equals(new SolidColorBackgroundFill(this.colorScheme.NavigationPaneButtonHotPressedBackGradientBegin))));
			}
			else {
				return ((this.NavigationPaneDefaultButtonHotPressedBackgroundFill == null) || (!this.NavigationPaneDefaultButtonHotPressedBackgroundFill.Equals(new TwoColorLinearGradient(this.colorScheme.NavigationPaneButtonHotPressedBackGradientBegin, this.colorScheme.NavigationPaneButtonHotPressedBackGradientEnd, 90.0F, TwoColorLinearGradientStyle.Normal))));
			}
		}

		/// <summary>
		/// Gets or sets the <see cref="BackgroundFill"/> for a navigation pane button in a pressed state.
		/// </summary>
		/// <value>A <see cref="BackgroundFill"/> for a navigation pane button in a pressed state.</value>
		[Description("The BackgroundFill for a navigation pane button in a pressed state.")]
		[Category("Appearance")]
		public BackgroundFill NavigationPaneDefaultButtonPressedBackgroundFill {
			get { return this.paneButtonPressedBackgroundFill; }
			set {
				if (value == null) throw new ArgumentNullException();
				if (this.paneButtonPressedBackgroundFill == value) return;

				// Detach event
				if (this.paneButtonPressedBackgroundFill != null) this.paneButtonPressedBackgroundFill.PropertyChanged -= new System.EventHandler(this.OnBorderOrFill_PropertyChanged);

				// Assign property
				this.paneButtonPressedBackgroundFill = value;

				// Attach event
				if (this.paneButtonPressedBackgroundFill != null) this.paneButtonPressedBackgroundFill.PropertyChanged += new System.EventHandler(this.OnBorderOrFill_PropertyChanged);

				// Fire event
				OnPropertyChanged(System.EventArgs.Empty);
			}
		}

		/// <summary>
		/// Resets the <see cref="NavigationPaneDefaultButtonPressedBackgroundFill"/> property to its default value.
		/// </summary>
		public virtual void ResetNavigationPaneDefaultButtonPressedBackgroundFill() {
			if (this.colorScheme.NavigationPaneButtonPressedBackGradientBegin == this.colorScheme.NavigationPaneButtonPressedBackGradientEnd) {
				this.NavigationPaneDefaultButtonPressedBackgroundFill = new SolidColorBackgroundFill(this.colorScheme.NavigationPaneButtonPressedBackGradientBegin);
			}
			else {
				this.NavigationPaneDefaultButtonPressedBackgroundFill = new TwoColorLinearGradient(this.colorScheme.NavigationPaneButtonPressedBackGradientBegin, this.colorScheme.NavigationPaneButtonPressedBackGradientEnd, 90.0F, TwoColorLinearGradientStyle.Normal);
			}
		}

		/// <summary>
		/// Determines whether the <see cref="NavigationPaneDefaultButtonPressedBackgroundFill"/> property should be serialized.
		/// </summary>
		/// <returns>true if the property should be serialized; otherwise, false.</returns>
		public virtual bool ShouldSerializeNavigationPaneDefaultButtonPressedBackgroundFill() {
			if (this.colorScheme.NavigationPaneButtonPressedBackGradientBegin == this.colorScheme.NavigationPaneButtonPressedBackGradientEnd) {
				return ((this.NavigationPaneDefaultButtonPressedBackgroundFill == null) || (!this.NavigationPaneDefaultButtonPressedBackgroundFill.Equals(new SolidColorBackgroundFill(this.colorScheme.NavigationPaneButtonPressedBackGradientBegin))));
			}
			else {
				return ((this.NavigationPaneDefaultButtonPressedBackgroundFill == null) || (!this.NavigationPaneDefaultButtonPressedBackgroundFill.Equals(new TwoColorLinearGradient(this.colorScheme.NavigationPaneButtonPressedBackGradientBegin, this.colorScheme.NavigationPaneButtonPressedBackGradientEnd, 90.0F, TwoColorLinearGradientStyle.Normal))));
			}
		}

		/// <summary>
		/// Resets colors used by the renderer back to their default values.
		/// </summary>
		/// <param name="force">true to reset all properties; false to only reset properties whose values haven't been modified from their default value.</param>
		/// <seealso cref="ResetAllPropertiesOnSystemColorChange"/>
		protected override void ResetAll(bool force) {
			base.ResetAll(force);

			if ((force) || (!this.ShouldSerializeNavigationBarBorder())) this.ResetNavigationBarBorder();
			if ((force) || (!this.ShouldSerializeNavigationBarHeaderBackgroundFill())) this.ResetNavigationBarHeaderBackgroundFill();
			if ((force) || (!this.ShouldSerializeNavigationBarHeaderFont())) this.ResetNavigationBarHeaderFont();
			if ((force) || (!this.ShouldSerializeNavigationBarHeaderForeColor())) this.ResetNavigationBarHeaderForeColor();
			if ((force) || (!this.ShouldSerializeNavigationBarHeaderPadding())) this.ResetNavigationBarHeaderPadding();
			if ((force) || (!this.ShouldSerializeNavigationBarPanelBackgroundFill())) this.ResetNavigationBarPanelBackgroundFill();
			if ((force) || (!this.ShouldSerializeNavigationBarSplitterBackgroundFill())) this.ResetNavigationBarSplitterBackgroundFill();
			if ((force) || (!this.ShouldSerializeNavigationBarSplitterDecorationBackBackgroundFill())) this.ResetNavigationBarSplitterDecorationBackBackgroundFill();
			if ((force) || (!this.ShouldSerializeNavigationBarSplitterDecorationForeBackgroundFill())) this.ResetNavigationBarSplitterDecorationForeBackgroundFill();
			if ((force) || (!this.ShouldSerializeNavigationBarSubHeaderBackgroundFill())) this.ResetNavigationBarSubHeaderBackgroundFill();
			if ((force) || (!this.ShouldSerializeNavigationBarSubHeaderFont())) this.ResetNavigationBarSubHeaderFont();
			if ((force) || (!this.ShouldSerializeNavigationBarSubHeaderForeColor())) this.ResetNavigationBarSubHeaderForeColor();
			if ((force) || (!this.ShouldSerializeNavigationBarSubHeaderPadding())) this.ResetNavigationBarSubHeaderPadding();
			if ((force) || (!this.ShouldSerializeNavigationPaneDefaultBackgroundFill())) this.ResetNavigationPaneDefaultBackgroundFill();
			if ((force) || (!this.ShouldSerializeNavigationPaneDefaultButtonBackgroundFill())) this.ResetNavigationPaneDefaultButtonBackgroundFill();
			if ((force) || (!this.ShouldSerializeNavigationPaneDefaultButtonDisabledForeColor())) this.ResetNavigationPaneDefaultButtonDisabledForeColor();
			if ((force) || (!this.ShouldSerializeNavigationPaneDefaultButtonFont())) this.ResetNavigationPaneDefaultButtonFont();
			if ((force) || (!this.ShouldSerializeNavigationPaneDefaultButtonForeColor())) this.ResetNavigationPaneDefaultButtonForeColor();
			if ((force) || (!this.ShouldSerializeNavigationPaneDefaultButtonHotBackgroundFill())) this.ResetNavigationPaneDefaultButtonHotBackgroundFill();
			if ((force) || (!this.ShouldSerializeNavigationPaneDefaultButtonHotPressedBackgroundFill())) this.ResetNavigationPaneDefaultButtonHotPressedBackgroundFill();
			if ((force) || (!this.ShouldSerializeNavigationPaneDefaultButtonPressedBackgroundFill())) this.ResetNavigationPaneDefaultButtonPressedBackgroundFill();
		}

		/// <summary>
		/// Resets the <see cref="ResetAllPropertiesOnSystemColorChange"/> back to its default value.
		/// </summary>
		public override void ResetResetAllPropertiesOnSystemColorChange() {
			this.ResetAllPropertiesOnSystemColorChange = true;
		}

		/// <summary>
		/// Determines whether the <see cref="ResetAllPropertiesOnSystemColorChange"/> property should be serialized.
		/// </summary>
		/// <returns>true if the property should be serialized; otherwise, false.</returns>
		public override bool ShouldSerializeResetAllPropertiesOnSystemColorChange() {
			return !this.ResetAllPropertiesOnSystemColorChange;
		}
	}
}
