 
namespace Infragistics 
{
    /// <summary>  
    /// Base class that can be used to create WPF commands
    /// </summary> 
	public abstract class XamRibbonCommandBase : CommandBase 
    {   
        /// <summary>
        /// Must be overriden to execute command.  Parameter will be the command parameter.         
        /// </summary>         
		protected abstract void ExecuteCommand(Infragistics.Controls.Menus.XamRibbon ribbon); 

        /// <summary>
        /// Base implementation is defined in terms of the 2 CanExecute methods.
        /// </summary>
        public override bool CanExecute(object parameter)
        {
            // A non-ribbon or null parameter yields null here, so the command is disabled for any
            // other target.
            Infragistics.Controls.Menus.XamRibbon menu = parameter as Infragistics.Controls.Menus.XamRibbon;

            if (menu == null)
            {
                return false;
            }

            return this.CanExecuteRibbonCommand(menu);
        }

        /// <summary>
        /// Used to determine if a command can be executed.  Commands built on this class will
        /// only be executable when target is XamRibbon
        /// </summary>
        protected virtual bool CanExecuteRibbonCommand(Infragistics.Controls.Menus.XamRibbon ribbon)
        {
            // Subclasses must override this to enable themselves; the base never allows execution.
            return false;
        }

        /// <summary>
        ///2 step process that will check it targeted at XamRibbon and will call
        /// ExecuteCommand.  If target is a ribbon, will mark event as handled.
        /// </summary>
		public override void Execute(object parameter) 
        {             
			Infragistics.Controls.Menus.XamRibbon ribbon = parameter as Infragistics.Controls.Menus.XamRibbon;

            // If the target element is the ribbon, run the command's execution.
            if (ribbon != null)
            {
				this.ExecuteCommand(ribbon);    
				// Handled is set only when the ribbon ran the command, so the triggering action
				// stops only for ribbon targets.
				this.CommandSource.Handled = true;
            }

			// The base call runs for every parameter, ribbon or not, and after the handled flag is
			// set.
			base.Execute(parameter); 
        }    
    }
}
