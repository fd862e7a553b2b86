/*
 * Plain data holder describing one file type: its extension, description, icon path and executable
 * path, all as public fields.
 */
using Microsoft.Win32;

public class FileTypeRegInfo
{
    public string ExtendName;
    public string Description;
    public string IcoPath;
    public string ExePath;

    public FileTypeRegInfo()
    {

    }
    public FileTypeRegInfo(string extendName)
    {
        this.ExtendName = extendName;
    }
}
