using System;
using System.Diagnostics;
using System.Reflection;
using System.IO;
using System.Runtime.CompilerServices;

namespace JalroTro
{
   /// <summary>
   /// Summary description for clsProcess.
   /// </summary>
   class clsProcess
   {
	  #region members
	  System.Diagnostics.Process m_Process=new Process();
	  private bool m_bStarted = false;
	  private string m_strName;
	  private string m_strConnectionString;
	  #endregion
	  private string GetTarget()
	  {
		 string strTarget="";
		 Assembly assembly;
		 assembly = Assembly.GetExecutingAssembly();
		 // The helper program is looked up next to this server's own assembly, not in the working
		 // directory.
		 strTarget = Path.GetDirectoryName(assembly.Location);
		 if (strTarget.Length>0)
			if (!strTarget.EndsWith(Path.DirectorySeparatorChar.ToString()))
			   strTarget += Path.DirectorySeparatorChar;
		 return strTarget;
	  }
			

	  public clsProcess(string strName,string strConnectionString)
	  {
		 m_strName = strName;
		 m_strConnectionString = strConnectionString;
		 m_Process.StartInfo.WindowStyle = 
			ProcessWindowStyle.Hidden;
		 // The helper program runs in Mono: its path is the first argument.
		 m_Process.StartInfo.FileName = "mono";
		 // The connection string is wrapped in quotes so that spaces in it stay one argument.
		 string paramString = @"""" + GetTarget() + m_strName + @""" """ + 
			m_strConnectionString + @"""";
		 m_Process.StartInfo.Arguments = paramString;
	  }

	  public string GetName()
	  {return m_strName;}
	  /// <summary>
	  /// Start the process 
	  /// </summary>
	  /// <returns>start process successed or failed
	  /// </returns>
	  // CheckProject and the re-check's ExecuteProcess start the same object from two threads: one at a time.
	  [MethodImpl(MethodImplOptions.Synchronized)]
	  public bool Start()
	  {

		 if (IsRun())
		 {
			JalroTro.m_LogFile.AddReportLog(m_strName + " is running.", 1, 3);
			return true;
		 }
		 else
		 {
			try
			{				
			   m_Process.Start();
			   m_bStarted = true;				
			   JalroTro.m_LogFile.AddReportLog(", Strat process sucessfully.", 1, 3);
			   return true;
			}
			catch(Exception ex)
			{
			   JalroTro.m_LogFile.AddExceptionLog(" ex in Start " + m_strName + ", " + 
				  ex.Message, 1, 3);
			   return false;
			}
		 }
	  }
	  /// <summary>
	  /// Stop the service's process
	  /// </summary>
	  [MethodImpl(MethodImplOptions.Synchronized)]
	  public bool Stop()
	  {
		 // A process this object never started counts as stopped even if one with the same name is
		 // running.
		 if (!m_bStarted || !this.IsRun())
		 {
			JalroTro.m_LogFile.AddReportLog(m_strName + " is not running.", 1, 3);
			return true;
		 }
		 else
		 {
			try
			{
			   // Kill ends the process without letting it shut down, and it is not waited for.
			   m_Process.Kill();
			   m_bStarted = false;
			   JalroTro.m_LogFile.AddReportLog(" Kill the process " + m_strName + 
				  " successfully.", 1, 3);
			   return true;
			}
			catch(Exception ex)
			{
			   JalroTro.m_LogFile.AddExceptionLog(" ex in kill process " + m_strName + 
				  ", " + ex.Message, 1, 3);
			   return false;
			}
		 }
	  }
	  /// <summary>
	  /// Kill the running copies of the helper that this object did not start (one left by an earlier run of
	  /// the service): under Mono each is a mono process whose command line names the helper's exe.
	  /// </summary>
	  [MethodImpl(MethodImplOptions.Synchronized)]
	  public void KillCopies()
	  {
		 string strTarget = GetTarget() + m_strName;
		 int nOwn = IsRun() ? m_Process.Id : 0;
		 if (!Directory.Exists("/proc")) return;
		 foreach (string strDir in Directory.GetDirectories("/proc"))
		 {
			int nPid;
			try
			{
			   if (int.TryParse(Path.GetFileName(strDir), out nPid) && nPid != nOwn &&
				  Array.IndexOf(File.ReadAllText(strDir + "/cmdline").Split('\0'), strTarget) >= 0)
			   {
				  Process.GetProcessById(nPid).Kill();
				  JalroTro.m_LogFile.AddReportLog(m_strName + " was existed so it is killed", 1, 3);
			   }
			}
			catch(Exception)
			{
			   // A process that ends meanwhile is passed over.
			}
		 }
	  }
	  /// <summary>
	  /// RestartProcess
	  /// </summary>
	  public bool Restart()
	  {
		 Stop();
		 // The pause gives the killed process time to exit before a new one starts.
		 System.Threading.Thread.Sleep(1000);//wait 1s 
		 Start();

		 // Always true, whatever Stop and Start returned.
		 return true;
	  }

	  public bool IsRun()
	  {
		 if (!m_bStarted)
		 {
			JalroTro.m_LogFile.AddReportLog(" The process " + m_strName + " was never started", 1, 3);
			return false;
		 }
		 else
		 {
			try
			{
			   // HasExited may throw if the process object is in a bad state; that case is logged
			   // and treated as not running.
			   if ( m_Process.HasExited  )
			   {
				  JalroTro.m_LogFile.AddReportLog(" The process " + m_strName + " is not running", 1, 3);
				  return false;
			   }
			   else
			   {
				  JalroTro.m_LogFile.AddReportLog(" The process " + m_strName + " is running.", 1, 3);
				  return true;
			   }
			}
			catch(Exception ex)
			{
			   JalroTro.m_LogFile.AddExceptionLog(ex.Message, 1, 3);
			   return false;
			}
		 }
	  }//public bool IsRun()

   }
}
