#!/usr/bin/env bash
# CTU's two commands, each installing first with apt-get what this machine is missing:
#   bash ctu.sh test    builds CTU and its tests and runs them under Mono and Xvfb
#   bash ctu.sh start   builds CTU and starts it (under Xvfb where no display is set)
set -euo pipefail
cd "$(dirname "$0")"

missing=()
for package in mono-complete xvfb; do
    dpkg -s "$package" >/dev/null 2>&1 || missing+=("$package")
done
if [ ${#missing[@]} -gt 0 ]; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${missing[@]}"
fi

# The code writes paths with backslashes: the CTU.config folder and the default CTUResult.txt.
export MONO_IOMAP=all

case "${1:-}" in
test)
    dotnet build tests/CTU.Tests.vbproj -c Release
    runner="$(dotnet nuget locals global-packages --list | sed 's/^global-packages: //')xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
    # The tests keep their CTU.config away from the user's own.
    XDG_CONFIG_HOME="$(mktemp -d)" timeout 1200 xvfb-run -a mono "$runner" tests/bin/Release/net48/CTU.Tests.dll -noshadow -parallel none
    ;;
start)
    dotnet build src/CTU.vbproj -c Release
    if [ -n "${DISPLAY:-}" ]; then
        exec mono src/bin/Release/net48/CTU.exe
    fi
    exec xvfb-run -a mono src/bin/Release/net48/CTU.exe
    ;;
*)
    echo "usage: bash ctu.sh test|start" >&2
    exit 2
    ;;
esac
