/*
 * Loads an assembly from a folder and file name, then calls an OnStart or OnStop method on each
 * type named clsMain in it. Start passes the connection string with three fixed arguments and
 * throws if no clsMain exists. Stop reports failure through its return value instead of throwing.
 */
using System;
using System.ServiceProcess;
using ZendeZa;
using System.Reflection;

namespace JalroTro
{
	/// <summary>
	/// Summary description for clsDynamicDll.
	/// </summary>
	public class clsDynamicDll
	{

	   private string m_strTelsaCoConnectionString;
	   private string m_strDllName;
	   private string m_strDllPath;
		
	   public Assembly m_DLL;
		
	   public clsDynamicDll(string strTelsaCoConnectionString,string strDllPath,
		   string strDllName)
	   {
		  m_strTelsaCoConnectionString = strTelsaCoConnectionString;
		  m_strDllPath = strDllPath;
		  m_strDllName = strDllName;

		  // The path and name are joined with no separator, so the path must end with one. A load
		  // failure throws out of the constructor.
		  m_DLL = System.Reflection.Assembly.LoadFrom(m_strDllPath + strDllName);

	   }
			

	   public void Start()
	   {
		  // Any failure, including a missing clsMain, is passed on to the caller.
		  try
		  {
			 Type[] types = m_DLL.GetTypes();
			 bool blnFound = false;
			  foreach (Type type in types)
			  {
				 if (type.Name=="clsMain")
				 {
					object dllClass = Activator.CreateInstance(type);

					MethodInfo method = type.GetMethod("OnStart");
															   
					method.Invoke(dllClass,new object[]{m_strTelsaCoConnectionString,0,"",0});
					blnFound = true;
				 }
			  }
			  if (!blnFound)
			  {
				 throw new TypeLoadException("clsMain was not found in " + m_strDllName);
			  }
			  
		  }
		  catch(Exception)
		  {
			 throw;
		  }
	      
	   }
			

	   public string Stop()
	   {
		  try
		  {
			 Type[] types = m_DLL.GetTypes();
			 foreach (Type type in types)
			 {
				if (type.Name=="clsMain")
				{
				   // This is a new instance, not the one Start invoked OnStart on.
				   object dllClass = Activator.CreateInstance(type);
				   MethodInfo method = type.GetMethod("OnStop");															   
				   method.Invoke(dllClass,null);
				}
			 }

			 // An empty string means success. Otherwise the exception's message is returned.
			 return "";

		  }
		  catch(Exception ex)
		  {
			 return ex.Message;
		  }
			   
	   }




	}
}
