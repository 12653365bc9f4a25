#!/bin/sh
# Registers the AutoCAD stand-in (acad.exe beside this script) in Mono's registry as an AutoCAD 2020
# install would: LocalMachine\Software\Autodesk\AutoCAD\R23.1\ACAD-3001:804\MiniDump, value
# SendAppPath = this folder. Mono keeps LocalMachine as folders of values.xml files under
# $MONO_REGISTRY_PATH, by default /etc/mono/registry. "register.sh remove" takes the key out again.
key=${MONO_REGISTRY_PATH:-/etc/mono/registry}/LocalMachine/software/autodesk/autocad/r23.1/acad-3001:804/minidump
if [ "$1" = remove ]; then
    rm -rf "$key"
    exit 0
fi
mkdir -p "$key"
printf '<values>\n<value name="SendAppPath"\ntype="string">%s</value>\n</values>\n' "$(cd "$(dirname "$0")" && pwd)" > "$key/values.xml"
