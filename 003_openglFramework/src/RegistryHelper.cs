/*
 * Wraps string reads and writes under one subkey of a chosen registry root, which defaults to the
 * current-user hive. It also provides static helpers that add or remove a shell file association
 * under the classes root. Each instance call opens the subkey afresh. GetValue turns any failure
 * into an empty string, while SaveValue creates the subkey when it is absent. RegistFileType first
 * runs UnRegistFileType, then rebuilds the extension key, the "<EXT> FileType" key, its
 * DefaultIcon and its Shell\Open\Command.
 */
using Microsoft.Win32;
using System;
using System.Windows.Forms;

public sealed class RegistryHelper
{
    public RegistryHelper(string softwareKey)
        : this(softwareKey, Microsoft.Win32.Registry.CurrentUser)
    { }

    private string softwareKey = string.Empty;
    /// <summary>
    /// This initializer is always replaced, because both constructors end in the two-argument one,
    /// which assigns the field.
    /// </summary>
    private RegistryKey rootRegistry = Registry.CurrentUser;

    public RegistryHelper(string softwareKey, RegistryKey rootRegistry)
    {
        this.softwareKey = softwareKey;
        this.rootRegistry = rootRegistry;
    }


    /// <summary>
    /// 从注册表中读取值
    /// </summary>
    /// <param name="key">key</param>
    /// <returns>指定的key对应的value,如果不存在，返回为空字符串</returns>
    public string GetValue(string key)
    {
        if (null == key)
        {
            throw new ArgumentNullException("key");
        }

        string result = string.Empty;
        try
        {
            // If the subkey is missing, reg is null. If the value is missing, GetValue returns
            // null. Either case throws on the next line and is swallowed, so the caller receives
            // the empty string.
            RegistryKey reg = rootRegistry.OpenSubKey(softwareKey);
            result = reg.GetValue(key).ToString();
        }
        catch
        {
        }

        return result;
    }

    /// <summary>
    /// 将指定key和value保存到注册表中
    /// </summary>
    /// <param name="key">文件夹key</param>
    /// <param name="value">指定的值</param>
    /// <returns>成功为true;失败为false</returns>
    public bool SaveValue(string key, string value)
    {
        if (null == key)
        {
            throw new ArgumentNullException("key");
        }

        if (null == value)
        {
            throw new ArgumentNullException("value");
        }


        // The key is opened writable so SetValue can succeed. When it does not exist, CreateSubKey
        // creates it. Failures surface as exceptions rather than a false return.
        RegistryKey reg = rootRegistry.OpenSubKey(softwareKey, true);
        if (null == reg)
        {
            reg = rootRegistry.CreateSubKey(softwareKey);
        }
        reg.SetValue(key, value);
        return true;
    }


    /// <summary>
    ///      是否已经注册文件
    /// </summary>
    /// <param name="extension">文件扩展名</param>
    /// <returns></returns>
    public static bool FileTypeRegistered(string extension)
    {
        // Only the existence of the extension key is checked, not whether it points to a file-type
        // key.
        RegistryKey openKey = Registry.ClassesRoot.OpenSubKey(extension);
        if (openKey == null)
        {
            return false;
        }
        else
        {
            return true;
        }
    }

    /// <summary>
    ///      反注册文件
    /// </summary>
    /// <param name="extension"></param>
    public static void UnRegistFileType(string extension)
    {
        if (FileTypeRegistered(extension))
        {
            // DeleteSubKey throws if the extension key still has subkeys of its own.
            Registry.ClassesRoot.DeleteSubKey(extension);
            //HKEY_CLASSES_ROOT\[fileType]\Shell\Open\Command
            String strSunkey = extension.Substring(1, extension.Length - 1).ToUpper() + " FileType";
            // Passing false means no exception is raised when that tree is already absent.
            Registry.ClassesRoot.DeleteSubKeyTree(strSunkey, false);
            Registry.ClassesRoot.Close();
        }
    }

    /// <summary>
    ///      注册文件
    /// </summary>
    /// <param name="extension">文件扩展名</param>  
    public static void RegistFileType(string extension)
    {
        //先反注册文件
        UnRegistFileType(extension);

        String strSunkey = extension.Substring(1, extension.Length - 1).ToUpper() + " FileType";
        //.out
        RegistryKey openKey = Registry.ClassesRoot.CreateSubKey(extension);
        // The extension key's default value names the file-type key, which is how the shell links
        // the two.
        openKey.SetValue("", strSunkey);
        openKey.Close();

        //OUT FileType
        RegistryKey fileTypeDescription = Registry.ClassesRoot.CreateSubKey(strSunkey);
        fileTypeDescription.SetValue("", @"桥梁测评");

        //DefaultIcon
        RegistryKey defaultIcon = fileTypeDescription.CreateSubKey("DefaultIcon");
        // The icon is expected to sit in the application's startup folder.
        defaultIcon.SetValue("", Application.StartupPath + @"\FileIcon.ico");

        //editor
        RegistryKey editorKey = fileTypeDescription.CreateSubKey("Shell");
        RegistryKey openCommand = editorKey.CreateSubKey("Open");
        RegistryKey openCommendKey = openCommand.CreateSubKey("Command");
        // Quoting both the executable and %1 keeps paths with spaces intact. The shell substitutes
        // %1 with the opened file's path.
        openCommendKey.SetValue("", "\"" + Application.ExecutablePath + "\" \"%1\"");
        fileTypeDescription.Close();

    }
}
