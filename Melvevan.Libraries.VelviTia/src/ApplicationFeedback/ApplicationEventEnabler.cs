/*
 * Base for classes that report feedback and progress through the ApplicationEvents instance held
 * in _eventHandler.
 */
namespace Melvevan.Libraries.VelviTia.ApplicationFeedback
{
    public abstract class ApplicationEventEnabler
    {
        protected ApplicationEvents _eventHandler;

        public ApplicationEventEnabler(ApplicationEvents oEventHandler)
        {
            _eventHandler = oEventHandler;
        }
    }
}
