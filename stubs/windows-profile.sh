#!/bin/sh
# Stand-in for Windows, which the program needs and these machines lack: lays out a
# Windows-like profile in a folder and runs the command it is given inside it.
# Usage: stubs/windows-profile.sh PROFILE COMMAND [ARGS...]
# PROFILE/Windows is %SystemRoot%; PROFILE/AllUsers/Programs is the all-users Programs folder,
# named by the HKLM value "Common Programs"; PROFILE/home is HOME, whose .local/share/applications
# is the user's Programs folder; HKCU's MUICache names the Start menu folders that are not sorted.
# A new profile gets a few empty shortcut files, one of them in a built-in category folder.
set -e
mkdir -p "$1"
profile=$(cd "$1" && pwd)
shift
reg() {
    mkdir -p "$1"
    printf '<values>%s</values>\n' "$2" > "$1/values.xml"
}
if [ ! -d "$profile/Windows" ]; then
    common="$profile/AllUsers/Programs"
    user="$profile/home/.local/share/applications"
    mkdir -p "$profile/Windows" "$common/WinRAR" "$common/Офисные" "$common/Accessories" \
        "$common/Administrative Tools" "$user/Startup" "$user/Games"
    touch "$common/Calc.lnk" "$common/WinRAR/WinRAR.lnk" "$common/Офисные/Word.lnk" \
        "$common/Accessories/Notepad.lnk" "$user/Paint.lnk"
    reg "$profile/registry/LocalMachine/software/microsoft/windows/currentversion/explorer/shell folders" \
        "<value name=\"Common Programs\" type=\"string\">$common</value>"
    reg "$profile/home/.mono/registry/CurrentUser/software/microsoft/windows/shellnoroam/muicache" \
        "<value name=\"@shell32.dll,-21761\" type=\"string\">Accessories</value><value name=\"@shell32.dll,-21762\" type=\"string\">Administrative Tools</value><value name=\"@shell32.dll,-21773\" type=\"string\">Games</value><value name=\"@shell32.dll,-21787\" type=\"string\">Startup</value>"
fi
unset XDG_DATA_HOME XDG_CONFIG_HOME
export SystemRoot="$profile/Windows" HOME="$profile/home" MONO_REGISTRY_PATH="$profile/registry" MONO_IOMAP=all
exec "$@"
