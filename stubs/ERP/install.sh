#!/bin/sh
# Install step of the ERP stand-in (stubs/ERP): registers the stand-in's "program file" for the
# program's version check. It writes the value "Programmpfad" of the registry key the program reads
# into Mono's machine registry (stored under /etc/mono/registry/LocalMachine, so run it as root).
# Usage: install.sh [FILE [KEY]]
#   FILE  file whose version the program checks; default: bin/WelbeVex.dll of this checkout
#   KEY   HKEY_LOCAL_MACHINE\... key; default: the first key BPVersion_Registry (mdlBPNext.3.vb) names
set -e
here=$(cd "$(dirname "$0")" && pwd)
root=$(cd "$here/../.." && pwd)
file=${1:-$root/bin/WelbeVex.dll}
key=${2:-$(sed -n 's/.*Dim RegKey As String = "\(HKEY_LOCAL_MACHINE\\[^"]*\)".*/\1/p' "$root/002_Minodor/src/mdlBPNext.3.vb" | head -n 1)}
[ -f "$file" ] || { echo "install.sh: file not found: $file" >&2; exit 1; }
[ -n "$key" ] || { echo "install.sh: no registry key given or found" >&2; exit 1; }
file=$(readlink -f "$file")
ERP_FILE="$file" ERP_KEY="$key" csharp -e '
var key = Environment.GetEnvironmentVariable("ERP_KEY").TrimEnd((char)92);
var file = Environment.GetEnvironmentVariable("ERP_FILE");
var root = "HKEY_LOCAL_MACHINE" + (char)92;
if (!key.StartsWith(root, StringComparison.OrdinalIgnoreCase)) throw new ArgumentException("key must start with " + root);
var k = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(key.Substring(root.Length));
k.SetValue("Programmpfad", file);
k.Close();
Console.WriteLine("Programmpfad = " + Microsoft.Win32.Registry.GetValue(key + (char)92, "Programmpfad", null));
Console.WriteLine("FileVersion  = " + System.Diagnostics.FileVersionInfo.GetVersionInfo(file).FileVersion);
'
