using System;
using System.Collections;
using System.Diagnostics;
using System.Reflection;

namespace PartNester4.My;

internal static partial class MyProject
{
    internal sealed partial class MyForms
    {
        /// <summary>
        /// Returns the form's default instance, making a new one when there is none or the old one
        /// was closed (disposed). A form whose constructor asks for itself again is refused.
        /// </summary>
        [DebuggerHidden]
        private static T Create__Instance__<T>(T Instance)
            where T : global::System.Windows.Forms.Form, new()
        {
            if (Instance is not null && !Instance.IsDisposed)
            {
                return Instance;
            }

            if (m_FormBeingCreated is null)
            {
                m_FormBeingCreated = new Hashtable();
            }
            else if (m_FormBeingCreated.ContainsKey(typeof(T)))
            {
                throw new InvalidOperationException("An error occurred creating the form. The form refers to itself while it is being created: " + typeof(T).Name);
            }

            m_FormBeingCreated.Add(typeof(T), null);
            try
            {
                return new T();
            }
            catch (TargetInvocationException ex) when (ex.InnerException is not null)
            {
                throw new InvalidOperationException("An error occurred creating the form " + typeof(T).Name + ": " + ex.InnerException.Message, ex.InnerException);
            }
            finally
            {
                m_FormBeingCreated.Remove(typeof(T));
            }
        }
    }
}
