#!/bin/bash
# Installs the suite's calibration program (003, LCIC-WIM-CALIBRATION) and settings program (006,
# LCIC-WIM-SETTINGS) as their installer would: each build goes into a folder <NAME>-V<version>
# under the install folder, as <NAME>.exe, and is registered as a subkey of
#   HKCU\Software\Microsoft\Installer\Assemblies
# named by the exe's path with "|" for each "\" (for example |work|main|bin|lcic-wim-calibration-v3.09|lcic-wim-calibration.exe).
# LCIC-WIM-PARAM-LOCK (005) reads that key at its start and ends unless both are there.
#   005_LCICWIMPARAM/install.sh [install folder, default <root>/bin]
# Mono keeps registry key names in lower case, and the program looks the registered path up on
# the file system, so the installed folders and files are named in lower case and the install
# folder's path must be lower case too.
set -eu
ROOT="$(cd "$(dirname "$0")/.." && pwd)"
DEST="$(mkdir -p "${1:-$ROOT/bin}" && cd "${1:-$ROOT/bin}" && pwd)"
case "$DEST" in
    *[A-Z]*) echo "install folder $DEST: the path must be in lower case"; exit 2 ;;
esac

install_program() {   # project, its exe, the installed name, the version
    local proj="$1" exe="$2" name="${3,,}" version="$4"
    dotnet build "$ROOT/$proj" -nologo -v q -clp:ErrorsOnly
    local dir="$DEST/$name-v$version"
    rm -rf "$dir"
    mkdir -p "$dir"
    cp -r "$ROOT/$(dirname "$proj")/bin/Debug/." "$dir/"
    mv "$dir/$exe" "$dir/$name.exe"
    [ ! -f "$dir/$exe.config" ] || mv "$dir/$exe.config" "$dir/$name.exe.config"
    local key="${dir//\//|}|$name.exe"
    csharp -e "Microsoft.Win32.Registry.CurrentUser.CreateSubKey(@\"Software\\Microsoft\\Installer\\Assemblies\\$key\").Close();"
    echo "installed $dir/$name.exe"
}

install_program 003_SYTAVAN/src/SYTAVAN.vbproj SYTAVAN.exe LCIC-WIM-CALIBRATION 3.09
install_program 006_TORLATO/src/TORLATO.vbproj TORLATO.exe LCIC-WIM-SETTINGS 2.44
