// Stand-in for System.Windows.Interactivity's TriggerAction: an action attached to an element
// (AssociatedObject) that a trigger invokes.
using System;

namespace System.Windows.Interactivity
{
    public abstract class TriggerAction : DependencyObject
    {
        private DependencyObject _associatedObject;

        protected DependencyObject AssociatedObject { get { return _associatedObject; } }
        protected virtual Type AssociatedObjectTypeConstraint { get { return typeof(DependencyObject); } }

        /// <summary>
        /// This stub keeps IsEnabled as a plain property, not a dependency property as in the
        /// library, so it cannot be bound or styled.
        /// </summary>
        public bool IsEnabled { get; set; } = true;

        public void Attach(DependencyObject dependencyObject)
        {
            if (dependencyObject != null && !AssociatedObjectTypeConstraint.IsInstanceOfType(dependencyObject))
                throw new InvalidOperationException("This action cannot be attached to a " + dependencyObject.GetType().Name);
            _associatedObject = dependencyObject;
            OnAttached();
        }

        public void Detach()
        {
            OnDetaching();
            _associatedObject = null;
        }

        /// <summary>Runs the action if it is enabled (what a trigger calls).</summary>
        public void CallInvoke(object parameter)
        {
            if (IsEnabled) Invoke(parameter);
        }

        protected abstract void Invoke(object parameter);
        protected virtual void OnAttached() { }
        protected virtual void OnDetaching() { }
    }

    public abstract class TriggerAction<T> : TriggerAction where T : DependencyObject
    {
        protected new T AssociatedObject { get { return (T)base.AssociatedObject; } }
        protected sealed override Type AssociatedObjectTypeConstraint { get { return typeof(T); } }
    }
}
