// Stand-in for the editors library (VIBlendWPFEditors), written from this repository's calls.
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Media.Animation;
using System.Windows.Shapes;

namespace VIBlend.WPF.Controls
{
    /// <summary>
    /// A layer that the demos add to their layout panel. It draws an error icon beside each
    /// element that has a message, with the message as its tooltip, and keeps the icons in place
    /// as the layout changes.
    /// </summary>
    public class ErrorProvider : Canvas
    {
        const double IconSize = 16;

        readonly Dictionary<FrameworkElement, FrameworkElement> icons = new Dictionary<FrameworkElement, FrameworkElement>();
        ErrorProviderIconAlignment iconAlignment = ErrorProviderIconAlignment.MiddleRight;

        public ErrorProvider()
        {
            // Covers every row and column of a Grid parent, above the other children.
            Grid.SetRowSpan(this, int.MaxValue);
            Grid.SetColumnSpan(this, int.MaxValue);
            Panel.SetZIndex(this, int.MaxValue);
            LayoutUpdated += (sender, e) => PlaceIcons();
        }

        public ErrorProviderIconAlignment IconAlignment
        {
            get { return iconAlignment; }
            set { iconAlignment = value; PlaceIcons(); }
        }

        public ErrorProviderBlinkStyle BlinkStyle { get; set; }

        /// <summary>
        /// A message shows the icon beside element; an empty message removes it.
        /// </summary>
        public void SetError(FrameworkElement element, string message)
        {
            FrameworkElement icon;
            icons.TryGetValue(element, out icon);
            if (string.IsNullOrEmpty(message))
            {
                if (icon != null)
                    Children.Remove(icon);
                icons.Remove(element);
                return;
            }
            bool different = icon == null || !message.Equals(icon.ToolTip);
            if (icon == null)
            {
                icon = CreateIcon();
                icons[element] = icon;
                Children.Add(icon);
            }
            icon.ToolTip = message;
            PlaceIcons();
            if (BlinkStyle == ErrorProviderBlinkStyle.AlwaysBlink || (BlinkStyle == ErrorProviderBlinkStyle.BlinkIfDifferentError && different))
                icon.BeginAnimation(OpacityProperty, new DoubleAnimation(1, 0, TimeSpan.FromMilliseconds(250)) { AutoReverse = true, RepeatBehavior = new RepeatBehavior(3) });
        }

        public void Clear()
        {
            Children.Clear();
            icons.Clear();
        }

        static FrameworkElement CreateIcon()
        {
            Grid icon = new Grid { Width = IconSize, Height = IconSize, Background = Brushes.Transparent };
            icon.Children.Add(new Ellipse { Fill = Brushes.Red, Stroke = Brushes.DarkRed });
            icon.Children.Add(new TextBlock
            {
                Text = "!",
                Foreground = Brushes.White,
                FontWeight = FontWeights.Bold,
                HorizontalAlignment = HorizontalAlignment.Center,
                VerticalAlignment = VerticalAlignment.Center
            });
            return icon;
        }

        void PlaceIcons()
        {
            foreach (KeyValuePair<FrameworkElement, FrameworkElement> pair in icons)
            {
                FrameworkElement element = pair.Key;
                if (FindCommonVisualAncestor(element) == null)
                    continue;
                Point origin = element.TransformToVisual(this).Transform(new Point());
                bool left = iconAlignment == ErrorProviderIconAlignment.TopLeft || iconAlignment == ErrorProviderIconAlignment.MiddleLeft || iconAlignment == ErrorProviderIconAlignment.BottomLeft;
                double x = left ? origin.X - IconSize - 2 : origin.X + element.ActualWidth + 2;
                double y = origin.Y;
                if (iconAlignment == ErrorProviderIconAlignment.MiddleLeft || iconAlignment == ErrorProviderIconAlignment.MiddleRight)
                    y += (element.ActualHeight - IconSize) / 2;
                else if (iconAlignment == ErrorProviderIconAlignment.BottomLeft || iconAlignment == ErrorProviderIconAlignment.BottomRight)
                    y += element.ActualHeight - IconSize;
                SetLeft(pair.Value, x);
                SetTop(pair.Value, y);
            }
        }
    }
}
