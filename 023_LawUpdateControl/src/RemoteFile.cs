using System;

namespace LawUpdateControl
{
  /// <summary>
  /// 文件信息类，每个实例都是远程文件的一个表现
  /// </summary>
  public class RemoteFile
  {
    /// <summary>
    /// 获取或设置文件的绝对路径
    /// </summary>
    public string Uri { get; set; }
    /// <summary>
    /// 获取或设置保存到客户端的文件完整路径
    /// </summary>
    public string LocalPath { get; set; }
    /// <summary>
    /// 获取或设置文件相对服务端根目录的路径
    /// </summary>
    public string DownPath { get; set; }
    /// <summary>
    /// 获取或设置文件最后修改时间
    /// </summary>
    public DateTime LastModified { get; set; }
    /// <summary>
    ///获取或设置文件长度
    /// </summary>
    public long ContentLength { get; set; }
    /// <summary>
    /// Null until a caller assigns it; this class never sets it, so readers must allow for a
    /// missing value.
    /// </summary>
    public string ThisUpdateReName { get; set; }
  }
}
