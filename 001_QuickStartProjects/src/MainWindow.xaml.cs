/*
 * Hosts a set of demo windows inside one main window, showing one demo at a time in ContentArea.
 * Each ToggleButton in NavigationRoot selects a demo by its Tag. WelcomeBtn_Checked keeps only one
 * button checked and moves the matching demo's RootVisual into ContentArea on top of the hidden
 * welcome content. Before another demo is shown, ClearContent removes the previous one and
 * replaces every demo with a fresh instance. isValidDemo records whether ContentArea currently
 * ends with a demo that must be removed. Tag "0" brings the welcome content back.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Media.Animation;
using QuickStartProjects.CSharp;
using System.Windows.Controls.Primitives;

namespace QuickStartProjects
{
    public partial class MainWindow : Window
    {
        /// <summary>
        /// Each demo is a window whose RootVisual is moved into ContentArea when its menu button is
        /// checked. ClearContent replaces all of these instances after a demo is removed. They are
        /// created before this window, so the constructor makes this window the application's
        /// main window, whose closing ends the application.
        /// </summary>
        Overview overViewDemo = new Overview();
        DataBinding dataBindingDemo = new DataBinding();
        ErrorProviderDemo errorProviderDemo = new ErrorProviderDemo();
        ValidationDemo validationDemo = new ValidationDemo();
        DateTimeEditor dateTimeDemo = new DateTimeEditor();
        MaskInputEditor maskInputDemo = new MaskInputEditor();
        UndoRedo undoRedoDemo = new UndoRedo();

        /// <summary>
        /// The foreach cast requires every child of NavigationRoot to be a ToggleButton.
        /// </summary>
        public MainWindow()
        {
            InitializeComponent();
            Application.Current.MainWindow = this;
            foreach (ToggleButton currentElement in NavigationRoot.Children)
            {
                currentElement.Click += new RoutedEventHandler(currentElement_Click);
            }
        }
        /// <summary>
        /// Clicking a button that is already checked would uncheck it, so it is re-checked and one
        /// demo always stays selected.
        /// </summary>
        private void currentElement_Click(object sender, RoutedEventArgs e)
        {
            ToggleButton currentButton = sender as ToggleButton;
            // A three-state button in its indeterminate state is left alone.
            if (currentButton.IsChecked == null)
                return;
            if (currentButton.IsChecked.Value == false)
                currentButton.IsChecked = true;
        }

        /// <summary>
        /// True while the last child of ContentArea is a demo's RootVisual that ClearContent must
        /// remove.
        /// </summary>
        bool isValidDemo = false;
        private ToggleButton lastButton;
        /// <summary>
        /// Turns the checked button into the only selected one and swaps the matching demo into
        /// ContentArea.
        /// </summary>
        private void WelcomeBtn_Checked(object sender, RoutedEventArgs e)
        {
            ToggleButton button = sender as ToggleButton;

            // The same button arriving again is forced back to checked, so it does not end up
            // unchecked.
            if (button == lastButton)
            {
                button.IsChecked = true;
            }

            lastButton = button;

            if (button.IsChecked != true)
                return;

            // Unchecking the others raises their own events; those return at the IsChecked test
            // above because they are unchecked.
            foreach (ToggleButton clickedButton in NavigationRoot.Children)
            {
                if (clickedButton != button)
                    clickedButton.IsChecked = false;
            }

            if (button.IsChecked.Value && button.Tag != null && ContentArea != null)
            {

                // Removes the previously shown demo first, so ContentArea holds at most one demo
                // at a time.
                if (isValidDemo)
                    ClearContent(0);

                // Set before the Tag test, so it is also true for any Tag value that matches no
                // demo.
                isValidDemo = true;

                // Tags "1" to "7" select overview, data binding, validation, error provider,
                // undo/redo, date-time and mask input, in that order.
                if (button.Tag.ToString().Equals("1"))
                {
                    overViewDemo.Owner = this;
                    // Runs before the Add, so the demo window's content is no longer its logical
                    // child when RootVisual is placed in ContentArea.
                    overViewDemo.DetachContent();
                    // The welcome content stays in ContentArea but is hidden, and the demo is
                    // drawn over it.
                    foreach (FrameworkElement content in ContentArea.Children)
                    {
                        content.Opacity = 0;
                    }

                    // Span 13 rows and 2 columns from row 0, so the demo covers the whole
                    // ContentArea grid.
                    overViewDemo.RootVisual.SetValue(Grid.RowSpanProperty, 13);
                    overViewDemo.RootVisual.SetValue(Grid.ColumnSpanProperty, 2);
                    overViewDemo.RootVisual.SetValue(Grid.RowProperty, 0);
                    overViewDemo.RootVisual.VerticalAlignment = VerticalAlignment.Top;
                    // Added last, which is where ClearContent expects to find it.
                    ContentArea.Children.Add(overViewDemo.RootVisual);
                }
                if (button.Tag.ToString().Equals("2"))
                {
                    dataBindingDemo.Owner = this;
                    dataBindingDemo.DetachContent();
                    foreach (FrameworkElement content in ContentArea.Children)
                    {
                        content.Opacity = 0;
                    }

                    dataBindingDemo.RootVisual.SetValue(Grid.RowSpanProperty, 13);
                    dataBindingDemo.RootVisual.SetValue(Grid.ColumnSpanProperty, 2);
                    dataBindingDemo.RootVisual.SetValue(Grid.RowProperty, 0);
                    dataBindingDemo.RootVisual.VerticalAlignment = VerticalAlignment.Top;
                    ContentArea.Children.Add(dataBindingDemo.RootVisual);
                }
                if (button.Tag.ToString().Equals("3"))
                {
                    validationDemo.Owner = this;
                    validationDemo.DetachContent();
                    foreach (FrameworkElement content in ContentArea.Children)
                    {
                        content.Opacity = 0;
                    }

                    validationDemo.RootVisual.SetValue(Grid.RowSpanProperty, 13);
                    validationDemo.RootVisual.SetValue(Grid.ColumnSpanProperty, 2);
                    validationDemo.RootVisual.SetValue(Grid.RowProperty, 0);
                    validationDemo.RootVisual.VerticalAlignment = VerticalAlignment.Top;
                    ContentArea.Children.Add(validationDemo.RootVisual);
                }

                if (button.Tag.ToString().Equals("4"))
                {
                    errorProviderDemo.Owner = this;
                    errorProviderDemo.DetachContent();
                    foreach (FrameworkElement content in ContentArea.Children)
                    {
                        content.Opacity = 0;
                    }

                    errorProviderDemo.RootVisual.SetValue(Grid.RowSpanProperty, 13);
                    errorProviderDemo.RootVisual.SetValue(Grid.ColumnSpanProperty, 2);
                    errorProviderDemo.RootVisual.SetValue(Grid.RowProperty, 0);
                    errorProviderDemo.RootVisual.VerticalAlignment = VerticalAlignment.Top;
                    ContentArea.Children.Add(errorProviderDemo.RootVisual);
                }
                if (button.Tag.ToString().Equals("5"))
                {
                    undoRedoDemo.Owner = this;
                    undoRedoDemo.DetachContent();
                    foreach (FrameworkElement content in ContentArea.Children)
                    {
                        content.Opacity = 0;
                    }

                    undoRedoDemo.RootVisual.SetValue(Grid.RowSpanProperty, 13);
                    undoRedoDemo.RootVisual.SetValue(Grid.ColumnSpanProperty, 2);
                    undoRedoDemo.RootVisual.SetValue(Grid.RowProperty, 0);
                    undoRedoDemo.RootVisual.VerticalAlignment = VerticalAlignment.Top;
                    ContentArea.Children.Add(undoRedoDemo.RootVisual);
                }
                if (button.Tag.ToString().Equals("6"))
                {
                    dateTimeDemo.Owner = this;
                    dateTimeDemo.DetachContent();
                    foreach (FrameworkElement content in ContentArea.Children)
                    {
                        content.Opacity = 0;
                    }

                    dateTimeDemo.RootVisual.SetValue(Grid.RowSpanProperty, 13);
                    dateTimeDemo.RootVisual.SetValue(Grid.ColumnSpanProperty, 2);
                    dateTimeDemo.RootVisual.SetValue(Grid.RowProperty, 0);
                    dateTimeDemo.RootVisual.VerticalAlignment = VerticalAlignment.Top;
                    ContentArea.Children.Add(dateTimeDemo.RootVisual);
                }
                if (button.Tag.ToString().Equals("7"))
                {
                    maskInputDemo.Owner = this;
                    maskInputDemo.DetachContent();
                    foreach (FrameworkElement content in ContentArea.Children)
                    {
                        content.Opacity = 0;
                    }

                    maskInputDemo.RootVisual.SetValue(Grid.RowSpanProperty, 13);
                    maskInputDemo.RootVisual.SetValue(Grid.ColumnSpanProperty, 2);
                    maskInputDemo.RootVisual.SetValue(Grid.RowProperty, 0);
                    maskInputDemo.RootVisual.VerticalAlignment = VerticalAlignment.Top;
                    ContentArea.Children.Add(maskInputDemo.RootVisual);
                }
                // If a demo was showing, ClearContent already removed it above; resetting opacity
                // to 1 then brings the welcome content back.
                if (button.Tag.ToString().Equals("0"))
                {
                    foreach (FrameworkElement content in ContentArea.Children)
                    {
                        content.Opacity = 1;
                    }

                    // Nothing demo-related is left in ContentArea, so the next selection must not
                    // remove a child.
                    isValidDemo = false;
                }
            }
        }
        /// <summary>
        /// Removes the last child of ContentArea, on the assumption that it is the current demo,
        /// and rebuilds all seven demo windows so the next one starts fresh.
        /// </summary>
        private void ClearContent(double opacity)
        {
            // Opaque white: alpha, red, green and blue are all 255.
            ContentArea.Background = new SolidColorBrush(System.Windows.Media.Color.FromArgb(255, 255, 255, 255));

            foreach (FrameworkElement content in ContentArea.Children)
            {
                // The caller passes 0, so the remaining welcome content stays hidden until Tag "0"
                // sets it back to 1.
                content.Opacity = opacity;
            }

            // The error provider and date-time demos have their providers cleared before their
            // content leaves the screen.
            if (errorProviderDemo!= null)
                errorProviderDemo.ClearProvider();

            if (dateTimeDemo != null)
                dateTimeDemo.ClearProvider();

            // Relies on the demo RootVisual being the last child added, as WelcomeBtn_Checked
            // ensures.
            ContentArea.Children.RemoveAt(ContentArea.Children.Count - 1);
            // The old instances are closed, so they no longer stay registered with the application.
            foreach (Window demo in new Window[] { overViewDemo, dataBindingDemo, errorProviderDemo, validationDemo, dateTimeDemo, maskInputDemo, undoRedoDemo })
                demo.Close();
            // New instances replace the closed ones; the next WelcomeBtn_Checked call takes its
            // RootVisual from these.
            this.overViewDemo = new Overview();
            this.dataBindingDemo = new DataBinding();
            this.errorProviderDemo = new ErrorProviderDemo();
            this.validationDemo = new ValidationDemo();
            this.dateTimeDemo = new DateTimeEditor();
            this.maskInputDemo = new MaskInputEditor();
            this.undoRedoDemo = new UndoRedo();
        }
    }
}
