using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using Infragistics.Controls.Menus.Primitives;

namespace Infragistics.Controls.Menus.Primitives
{
    /// <summary>
    /// A <see cref="IKeyTipContainer"/> that hosts content using the <see cref="ContentControl.Content"/> property.
    /// </summary>
    /// <remarks>
    /// <p class="body">The class provides access to the <see cref="ContentControl.Content"/> in response to keytip generation.</p>
    /// </remarks>
    public class KeyTipProvidingContentControl : ContentControl, IKeyTipContainer
    {
        bool IKeyTipContainer.Deactivate()
        {
            // Always deactivated and ready to be handled by a higher level container.
            return true;
        }

        IKeyTipProvider[] IKeyTipContainer.GetKeyTipProviders()
        {
            List<IKeyTipProvider> temp = new List<IKeyTipProvider>();

            // Is the Content a container?
            IKeyTipContainer container = LookForProviders(this);

            // This control's own visual tree is searched first. Content is searched directly only
            // when that tree yields no container, for example before the template has produced a
            // presenter.
            if (container != null)
                temp.AddRange(container.GetKeyTipProviders());
            else
            {
                // Is the Content visual element a container?
                DependencyObject depObj = this.Content as DependencyObject;
                if (depObj != null)
                    container = LookForProviders(depObj);

                if (container != null)
                    temp.AddRange(container.GetKeyTipProviders());
            }

            return temp.ToArray();
        }

        /// <summary>
        /// All direct children are tested before any of them is searched deeper, and the first
        /// container found wins. Other containers, including siblings found later, are ignored, and
        /// null is returned when there are none.
        /// </summary>
        private IKeyTipContainer LookForProviders(DependencyObject obj)
        {
            // If the obj is a FrameworkElement, update layout to force the layout system to 
            // generate the visual tree under this element so that its search for children will
            // succeed.
            FrameworkElement uiElement = obj as FrameworkElement;
            if (null != uiElement)
            {
                // UpdateLayout runs at every level of the recursion for every FrameworkElement
                // visited, so deep trees pay for repeated layout passes.
                uiElement.UpdateLayout();
            }
            
            int childrenCount;
            childrenCount = VisualTreeHelper.GetChildrenCount(obj);
            List<DependencyObject> remainingChildren = new List<DependencyObject>();
            // The object passed in is never tested itself. Starting from this control therefore
            // cannot return this control and recurse into its own GetKeyTipProviders.
            for (int i = 0; i < childrenCount; i++)
            {
                DependencyObject child = VisualTreeHelper.GetChild(obj, i);
                IKeyTipContainer container = child as IKeyTipContainer;
                if (container != null)
                    return container;
                else
                    remainingChildren.Add(child);
            }
            foreach (DependencyObject child in remainingChildren)
            {
                IKeyTipContainer container = LookForProviders(child);
                if (container != null)
                    return container;
            }
            return null;
        }

        bool IKeyTipContainer.ReuseParentKeyTips
        {
            get { return false; }
        }
    }
    /// <summary>
    /// A type of <see cref="TextBox"/> that intercepts the Backspace and Delete keys.
    /// </summary>
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Maintainability", "CA1501:AvoidExcessiveInheritance")]
    public class KeyNavigationTextBox : TextBox
    {
        #region Methods

        #region Virtual

        #region NONE
        #endregion // NONE

        #endregion // Virtual

        #endregion // Methods

        #region Overrides

        #region OnTextInput
        /// <summary>
        /// Invoked whenever composed text input is received on a text device. 
        /// </summary>
        /// <param name="e">The event data for text device input events. For more information, see <see cref="T:System.Windows.Input.TextCompositionEventArgs"/>.</param>
        protected override void OnTextInput(System.Windows.Input.TextCompositionEventArgs e)
        {
            // Rejected text is marked handled and is not passed to the base class.
            bool validInput = this.OnValidateInputText(e.Text);

            if (validInput == false)
            {
                e.Handled = true;
                return;
            }
            
            base.OnTextInput(e);
        }
        #endregion // OnTextInput

        #region OnKeyDown
        /// <summary>
        /// Called before the <see cref="E:System.Windows.UIElement.KeyDown"/> event occurs.
        /// </summary>
        /// <param name="e">The data for the event.</param>
        protected override void OnKeyDown(System.Windows.Input.KeyEventArgs e)
        {
            // Back and Delete are marked handled before the base call, so the routed KeyDown stops
            // here. Other keys are passed to base.OnKeyDown unchanged.
            if (e.Key == System.Windows.Input.Key.Back)
            {
                e.Handled = true;
                base.OnKeyDown(e);
                return;
            }
            if (e.Key == System.Windows.Input.Key.Delete)
            {
                e.Handled = true;
                base.OnKeyDown(e);
                return;
            }

            base.OnKeyDown(e);
        } 
        #endregion // OnKeyDown

        #region OnTextInputUpdate
        /// <summary>
        /// Called when a new non-character value is passed to the <see cref="P:System.Windows.Input.TextCompositionEventArgs.TextComposition"/> class.
        /// </summary>
        /// <param name="e">The data for the event.</param>
        protected override void OnTextInputUpdate(System.Windows.Input.TextCompositionEventArgs e)
        {
            // Composition text is only validated while non-empty, and empty compositions pass
            // through to the base class.
            if (string.IsNullOrEmpty(e.TextComposition.CompositionText) == false)
            {
                bool validInput = this.OnValidateInputText(e.TextComposition.CompositionText);

                if (validInput == false)
                {
                    e.Handled = true;
                    return;
                }
            }


            base.OnTextInputUpdate(e);
        }
        #endregion // OnTextInputUpdate
        
        #endregion // Overrides

        #region Base Class Overrides

        #endregion // Base Class Overrides

        #region Public Methods
        #region Delete
        /// <summary>
        /// Deletes the last character in the TextBox
        /// </summary>
        public void Delete()
        {
            // Empty text is left unchanged. The last character is always removed regardless of the
            // caret, and the caret then moves to the end, so "abc" becomes "ab" with
            // SelectionStart 2.
            if (this.Text.Length > 0)
            {
                this.Text = this.Text.Remove(this.Text.Length - 1, 1);
                this.SelectionStart = this.Text.Length;
            }
        }
        #endregion // Delete
        #endregion // Public Methods

        #region Private Methods
        #region OnValidateInputText
        private bool OnValidateInputText(string compositionText)
        {
            // Empty or whitespace input, and any input when nothing is subscribed, is accepted
            // without validation.
            if (string.IsNullOrWhiteSpace(compositionText))
                return true;

            if (this.ValidateInputText == null)
                return true;

            ValidateInputTextEventArgs validateInputEvent = new ValidateInputTextEventArgs();
            validateInputEvent.InputText = compositionText;
            // IsValid starts false, so a handler must opt in to accept the input. Multiple
            // handlers share these args, and the last value written decides.
            validateInputEvent.IsValid = false;

            this.ValidateInputText(this, validateInputEvent);

            return validateInputEvent.IsValid;
        }
        #endregion // OnValidateInputText
        #endregion Private Methods

        #region Properties

        #region Public Properties

        #region NONE
        #endregion // NONE

        #endregion // Public Properties

        #region Internal Properties

        #region NONE
        #endregion // NONE

        #endregion // Internal Properties

        #region Private Properties

        #region NONE
        #endregion // NONE

        #endregion // Private Properties

        #region Protected Properties

        #region NONE
        #endregion // NONE

        #endregion // Protected Properties

        #region Base Class Properties

        #region NONE
        #endregion // NONE

        #endregion // Base Class Properties

        #endregion // Properties

        #region Events

        /// <summary>
        /// The event is internal, so only code in this assembly can attach validation.
        /// </summary>
        internal event EventHandler<ValidateInputTextEventArgs> ValidateInputText;

        #endregion // Events
    }
}
