using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Text;

namespace Win32
{
  public static class Win32API
  {
    private const uint MAXIMUM_ALLOWED = 0x02000000;
    private const uint TOKEN_DUPLICATE = 0x0002;
    private const int SecurityIdentification = 1;
    private const int TokenPrimary = 1;
    private const uint NORMAL_PRIORITY_CLASS = 0x20;
    private const uint CREATE_NEW_CONSOLE = 0x10;
    private const uint CREATE_UNICODE_ENVIRONMENT = 0x400;

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
    private struct STARTUPINFO
    {
      public int cb;
      public string lpReserved, lpDesktop, lpTitle;
      public int dwX, dwY, dwXSize, dwYSize, dwXCountChars, dwYCountChars, dwFillAttribute, dwFlags;
      public short wShowWindow, cbReserved2;
      public IntPtr lpReserved2, hStdInput, hStdOutput, hStdError;
    }

    [StructLayout(LayoutKind.Sequential)]
    private struct PROCESS_INFORMATION
    {
      public IntPtr hProcess, hThread;
      public int dwProcessId, dwThreadId;
    }

    [DllImport("kernel32.dll", SetLastError = true)]
    private static extern IntPtr OpenProcess(uint access, bool inheritHandle, int processId);

    [DllImport("kernel32.dll", SetLastError = true)]
    private static extern bool CloseHandle(IntPtr handle);

    [DllImport("advapi32.dll", SetLastError = true)]
    private static extern bool OpenProcessToken(IntPtr process, uint access, out IntPtr token);

    [DllImport("advapi32.dll", SetLastError = true)]
    private static extern bool DuplicateTokenEx(IntPtr token, uint access, IntPtr attributes, int level, int type, out IntPtr newToken);

    [DllImport("userenv.dll", SetLastError = true)]
    private static extern bool CreateEnvironmentBlock(out IntPtr environment, IntPtr token, bool inherit);

    [DllImport("userenv.dll", SetLastError = true)]
    private static extern bool DestroyEnvironmentBlock(IntPtr environment);

    [DllImport("advapi32.dll", SetLastError = true, CharSet = CharSet.Unicode)]
    private static extern bool CreateProcessAsUser(IntPtr token, string applicationName, StringBuilder commandLine, IntPtr processAttributes, IntPtr threadAttributes, bool inheritHandles, uint flags, IntPtr environment, string currentDirectory, ref STARTUPINFO startupInfo, out PROCESS_INFORMATION processInformation);

    /// <summary>
    /// Starts commandLine on the interactive desktop as the user who runs the process processName
    /// (its token, duplicated, with that user's environment). output receives the new process id, or
    /// the error of the step that failed.
    /// </summary>
    public static bool CreateProcessAsUser(string commandLine, string workingDirectory, string processName, out StringBuilder output)
    {
      output = new StringBuilder();
      IntPtr process = IntPtr.Zero, token = IntPtr.Zero, userToken = IntPtr.Zero, environment = IntPtr.Zero;
      try
      {
        Process[] owners = Process.GetProcessesByName(processName);
        if (owners.Length == 0)
        {
          output.Append(processName + " is not running");
          return false;
        }
        process = OpenProcess(MAXIMUM_ALLOWED, false, owners[0].Id);
        if (process == IntPtr.Zero || !OpenProcessToken(process, TOKEN_DUPLICATE, out token)
            || !DuplicateTokenEx(token, MAXIMUM_ALLOWED, IntPtr.Zero, SecurityIdentification, TokenPrimary, out userToken)
            || !CreateEnvironmentBlock(out environment, userToken, false))
        {
          output.Append(new Win32Exception(Marshal.GetLastWin32Error()).Message);
          return false;
        }
        STARTUPINFO startupInfo = new STARTUPINFO { lpDesktop = "winsta0\\default" };
        startupInfo.cb = Marshal.SizeOf(startupInfo);
        PROCESS_INFORMATION info;
        if (!CreateProcessAsUser(userToken, null, new StringBuilder(commandLine), IntPtr.Zero, IntPtr.Zero, false, NORMAL_PRIORITY_CLASS | CREATE_NEW_CONSOLE | CREATE_UNICODE_ENVIRONMENT, environment, workingDirectory, ref startupInfo, out info))
        {
          output.Append(new Win32Exception(Marshal.GetLastWin32Error()).Message);
          return false;
        }
        CloseHandle(info.hThread);
        CloseHandle(info.hProcess);
        output.Append(info.dwProcessId);
        return true;
      }
      finally
      {
        if (environment != IntPtr.Zero)
          DestroyEnvironmentBlock(environment);
        foreach (IntPtr handle in new[] { userToken, token, process })
          if (handle != IntPtr.Zero)
            CloseHandle(handle);
      }
    }
  }
}
