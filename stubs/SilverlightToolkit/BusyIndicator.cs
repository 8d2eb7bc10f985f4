// Stand-in for the Silverlight Toolkit's System.Windows.Controls.BusyIndicator: a content control that
// shows its busy state (IsContentVisible) while IsBusy is true (after DisplayAfter has passed).
using System;
using System.Windows.Threading;

namespace System.Windows.Controls
{
    public class BusyIndicator : ContentControl
    {
        public static readonly DependencyProperty IsBusyProperty = DependencyProperty.Register(
            "IsBusy", typeof(bool), typeof(BusyIndicator),
            new PropertyMetadata(false, (d, e) => ((BusyIndicator)d).OnIsBusyChanged(e)));

        public static readonly DependencyProperty DisplayAfterProperty = DependencyProperty.Register(
            "DisplayAfter", typeof(TimeSpan), typeof(BusyIndicator), new PropertyMetadata(TimeSpan.FromSeconds(0.1)));

        public static readonly DependencyProperty IsContentVisibleProperty = DependencyProperty.Register(
            "IsContentVisible", typeof(bool), typeof(BusyIndicator), new PropertyMetadata(false));

        private DispatcherTimer _displayTimer;

        public bool IsBusy
        {
            get { return (bool)GetValue(IsBusyProperty); }
            set { SetValue(IsBusyProperty, value); }
        }

        public TimeSpan DisplayAfter
        {
            get { return (TimeSpan)GetValue(DisplayAfterProperty); }
            set { SetValue(DisplayAfterProperty, value); }
        }

        /// <summary>True while the busy content is shown.</summary>
        public bool IsContentVisible
        {
            get { return (bool)GetValue(IsContentVisibleProperty); }
            protected set { SetValue(IsContentVisibleProperty, value); }
        }

        /// <summary>
        /// The busy state here only sets IsContentVisible. The Toolkit's BusyIndicator also
        /// switches its template's visual states and shows BusyContent; here any visible change is
        /// left to whatever binds to this flag.
        /// </summary>
        protected virtual void OnIsBusyChanged(DependencyPropertyChangedEventArgs e)
        {
            if ((bool)e.NewValue)
            {
                if (DisplayAfter <= TimeSpan.Zero) { IsContentVisible = true; return; }
                _displayTimer = new DispatcherTimer { Interval = DisplayAfter };
                _displayTimer.Tick += (s, a) => { _displayTimer.Stop(); IsContentVisible = IsBusy; };
                _displayTimer.Start();
            }
            else
            {
                if (_displayTimer != null) _displayTimer.Stop();
                IsContentVisible = false;
            }
        }
    }
}
