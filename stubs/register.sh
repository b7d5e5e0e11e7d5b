#!/usr/bin/env bash
# Stand-in installer: puts the scale and printer stand-ins where POSDynamicXMLTest looks controls up
# (COMUtils.GetDynamicClassTypeFromProgID). Copies the stand-in assembly into DIR (the program's
# output folder) as BZ_<ProgID>.dll once per ProgID, with OposPOSScaleLib.dll beside it, and
# registers each ProgID in Mono's registry (/etc/mono/registry/ClassesRoot):
#   HKEY_CLASSES_ROOT\<ProgID>\ClsID            = {class GUID}
#   HKEY_CLASSES_ROOT\ClsID\{guid}\InprocServer32 = full path of that copy
# Usage: stubs/register.sh DIR   (after the build)
set -euo pipefail
[ $# -eq 1 ] || { echo "usage: $0 DIR" >&2; exit 2; }
dir=$(cd "$1" && pwd)
bin=$(cd "$(dirname "$0")" && pwd)/bin/Debug/net48
code=""
while read -r progid guid; do
  cp "$bin/OposStubs.dll" "$dir/BZ_$progid.dll"
  code+="Microsoft.Win32.Registry.SetValue(@\"HKEY_CLASSES_ROOT\\$progid\\ClsID\", \"\", \"{$guid}\");"
  code+="Microsoft.Win32.Registry.SetValue(@\"HKEY_CLASSES_ROOT\\ClsID\\{$guid}\\InprocServer32\", \"\", @\"$dir/BZ_$progid.dll\");"
done <<'LIST'
IxnenorOPOS.POSScaleCtrl 44282fb7-b2c8-4250-a69c-dc6dd869d10a
IxnenorOPOS.POSPrinterCtrl 63b94aed-51ed-4834-a9e6-041a494723de
LIST
cp "$bin/OposPOSScaleLib.dll" "$dir/"
csharp -e "$code"
echo "registered the scale and printer stand-ins in $dir"
