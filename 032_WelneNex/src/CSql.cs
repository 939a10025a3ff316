/*
 * Declares a class whose only member is an empty parameterless constructor.
 */
using Newtonsoft.Json;

namespace WelneNex
{
   public class CSql
   {
        public CSql()
        {
            
        }
   }
}
