/*
 * Reads and writes string values under one subkey of a chosen registry root, and registers or
 * removes a file extension under HKEY_CLASSES_ROOT so the shell opens it with this executable.
 * FileTypeRegInfo only carries extension, description, icon and program path as public fields,
 * while the static registration methods take a bare extension string. RegistFileType calls
 * UnRegistFileType first, so each registration rebuilds the extension key and its companion type
 * key from scratch.
 */
using System;
using System.Windows.Forms;
using Microsoft.Win32;
	
/// <summary>
/// 文件类型信息
/// </summary>
public class FileTypeRegInfo
{
	/// <summary>
	/// 扩展名（带点号'.'）
	/// </summary>
	public string ExtendName;
	/// <summary>
	/// 描述
	/// </summary>
	public string Description;
	/// <summary>
	/// 对应图标路径
	/// </summary>
	public string IcoPath;
	/// <summary>
	/// 关联的调用程序路径
	/// </summary>
	public string ExePath;
	
	public FileTypeRegInfo()
	{
	}

	public FileTypeRegInfo(string extendName)
	{
		this.ExtendName=extendName;
	}

}
/// <summary>
///功能说明:封装了注册表的操作
/// </summary>
public sealed class RegistryHelper
{
	
	/// <summary>
	/// Defaults the root to HKEY_CURRENT_USER, so softwareKey is resolved inside the current user's
	/// hive.
	/// </summary>
	public RegistryHelper( string softwareKey ) : this( softwareKey , Registry.CurrentUser )
	{}

	//软件的Key 在REgistry.CurrentUser.OpenSubKey(string Key,bool boolValue)的第一个参数
	private string softwareKey=string.Empty;
	//Registry.CurrentUser 在REgistry.CurrentUser.OpenSubKey(string Key,bool boolValue)
	private Microsoft.Win32.RegistryKey rootRegistry=Registry.CurrentUser;
	/// <summary>
	/// softwareKey is a path relative to rootRegistry and is opened again on every GetValue or
	/// SaveValue call.
	/// </summary>
	public RegistryHelper(string softwareKey , Microsoft.Win32.RegistryKey rootRegistry )
	{
		this.softwareKey = softwareKey;
		this.rootRegistry = rootRegistry;
	}

	///<summary>
	///根据Key 来返回注册表保存的结果
	///</summary>
	///<param name="key">键</param>
	///<returns>当前Key返回的值(String)</returns>
	public string GetValue( string key )
	{
		if( null==key )
			throw new ArgumentNullException( "key" );

		string result = string.Empty;
		// A missing subkey or value makes OpenSubKey or GetValue return null; the resulting
		// exception is swallowed, so callers get the empty string instead of an error.
		try
		{
			Microsoft.Win32.RegistryKey selectKey = rootRegistry.OpenSubKey( softwareKey );
			result = selectKey.GetValue( key ).ToString( );
		}
		catch{}
		return result;
	}

	///<summary>
	///保存一个字符串到指定的Key
	///</summary>
	///<param name="key">键</param>
	///<param name="value">当前Key保存的值</param>
	///<returns>是否保存成功,true为成功</returns>
	public bool SaveValue( string key , string value )
	{
		if( null==key )
			throw new ArgumentNullException( "key" );

		if( null==value )
			throw new ArgumentNullException( "value" );

		// Opened writable because SetValue on a read-only key throws.
		Microsoft.Win32.RegistryKey selectKey = rootRegistry.OpenSubKey( softwareKey , true );
		if( null == selectKey )//如果当前软件的信息不存在 则创建当前软件的信息
			selectKey = rootRegistry.CreateSubKey( softwareKey );
		selectKey.SetValue( key,value );
		// Reaching this line always yields true; registry failures surface as exceptions, not as
		// false.
		return true;
	}
	#region 文件类型关联注册

	#region 静态函数

	/// <summary>
	/// 判断文件类型是否已注册
	/// </summary>
	/// <param name="extension">扩展名(需带'.')</param>
	public static bool FileTypeRegistered(string extension)
	{
		// Only the extension key's existence is tested; the companion type key is not checked.
		RegistryKey FileTypekey=Registry.ClassesRoot.OpenSubKey(extension);
		if(FileTypekey!=null)
			return true;
		else
			return false;
	}
	/// <summary>
	/// 移除文件类型注册
	/// </summary>
	/// <param name="extension">扩展名(需带'.')</param>
	public static void UnRegistFileType(string extension)
	{
		#region 删除方法

		if(!FileTypeRegistered(extension)) return;
		// DeleteSubKey removes just this key and throws if it has subkeys, whereas the type key
		// below is removed as a whole tree.
		Registry.ClassesRoot.DeleteSubKey(extension);
		// Drops the leading dot and upper-cases the rest, e.g. ".brg" becomes "BRG FileType", the
		// same name RegistFileType writes.
		string FileTypeKeyName=extension.Substring(1,extension.Length-1).ToUpper()+" FileType";
		RegistryKey FileTypeKey=Registry.ClassesRoot.OpenSubKey(FileTypeKeyName);
		if(FileTypeKey!=null)
		{
			FileTypeKey.Close();
			Registry.ClassesRoot.DeleteSubKeyTree(FileTypeKeyName);
		}
		Registry.ClassesRoot.Close();
		#endregion
	}
	/// <summary>
	/// 注册文件类型
	/// </summary>
	/// <param name="extension">扩展名(需带'.')</param>
	public static void RegistFileType(string extension)
	{
		UnRegistFileType(extension);

		string StrFileTypeDescKeyName=extension.Substring(1,extension.Length-1).ToUpper()+" FileType";
		RegistryKey reg;
		reg=Registry.ClassesRoot.CreateSubKey(extension);
		// The extension key's default value names the type key, which holds the description, icon
		// and open command.
		reg.SetValue("",StrFileTypeDescKeyName);
		reg.Close();

		RegistryKey typeKey=Registry.ClassesRoot.CreateSubKey(StrFileTypeDescKeyName);
		typeKey.SetValue("","桥梁测评");
		#region 注册图标及程序关联

		RegistryKey iconKey=typeKey.CreateSubKey("DefaultIcon");
		iconKey.SetValue("",System.Windows.Forms.Application.StartupPath+"\\FileIcon.ico");
		RegistryKey shellKey=typeKey.CreateSubKey("Shell");
		RegistryKey openKey=shellKey.CreateSubKey("Open");
		RegistryKey commandKey=openKey.CreateSubKey("Command");
		// The shell replaces %1 with the opened file's path; quoting both the executable and the
		// argument keeps paths with spaces as single arguments.
		commandKey.SetValue("","\""+System.Windows.Forms.Application.ExecutablePath+"\" \"%1\"");

		#endregion
		typeKey.Close();
	}
	
	#endregion
	#endregion

}//end of class
