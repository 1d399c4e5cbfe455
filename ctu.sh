#!/usr/bin/env bash
# CTU's two commands, each installing first with apt-get what this machine is missing:
#   bash ctu.sh test    builds CTU and its tests and runs them under Mono and Xvfb
#   bash ctu.sh start   builds CTU and starts it (under Xvfb where no display is set)
set -euo pipefail
here="$(cd "$(dirname "$0")" && pwd)"

missing=()
for package in mono-complete xvfb xdg-utils l3afpad python3-aiosmtpd; do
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
    cd "$here"
    # An SMTP server on this machine for the mail tests, under the name and port the code uses.
    grep -qs '[[:space:]]mail\.example\([[:space:]]\|$\)' /etc/hosts || echo "127.0.0.1 mail.example" >> /etc/hosts
    export CTU_MAILDIR="$(mktemp -d)/Maildir"
    /usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:50000 -s 100000 -c aiosmtpd.handlers.Mailbox "$CTU_MAILDIR" &
    smtp=$!
    trap 'kill $smtp' EXIT
    dotnet build tests/CTU.Tests.vbproj -c Release
    for _ in $(seq 50); do (: </dev/tcp/127.0.0.1/50000) 2>/dev/null && break; sleep 0.2; done
    packages="$(dotnet nuget locals global-packages --list | sed 's/^global-packages: //; s|/$||')"
    runner="$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
    # The tests keep their CTU.config away from the user's own.
    XDG_CONFIG_HOME="$(mktemp -d)" timeout 1200 xvfb-run -a mono "$runner" tests/bin/Release/net48/CTU.Tests.dll -noshadow -parallel none
    ;;
start)
    # The report opens through xdg-open: in l3afpad, unless the user chose another program.
    grep -qs '^text/plain=' "${XDG_CONFIG_HOME:-$HOME/.config}/mimeapps.list" || xdg-mime default l3afpad.desktop text/plain
    # It runs in the current folder, where the report goes by default.
    dotnet build "$here/src/CTU.vbproj" -c Release
    if [ -n "${DISPLAY:-}" ]; then
        exec mono "$here/src/bin/Release/net48/CTU.exe"
    fi
    exec xvfb-run -a mono "$here/src/bin/Release/net48/CTU.exe"
    ;;
*)
    echo "usage: bash ctu.sh test|start" >&2
    exit 2
    ;;
esac
