# Readies this machine for the program; sourced by stubs/start.sh and tests/run.sh after the build.
# - Mono's emulated registry (MONO_REGISTRY_PATH, in the run folder) gets the stand-in WebView2
#   runtime's version, where RegistrySettings looks, and the stand-in Logger32 folder as Logger32's
#   install path, where GetL32Folder looks. Lookup.dat lands in that folder.
# - The stand-in server (stubs/Server) is started on 127.0.0.1:$STANDIN_PORT with the data in
#   $STANDIN_DATA, and http_proxy points the program's requests at it.
ROOT=$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)
RUN=${L32_RUN:-$ROOT/run}
STANDIN_PORT=${STANDIN_PORT:-8642}
STANDIN_DATA=${STANDIN_DATA:-$ROOT/stubs/Server/data}
EXE=$ROOT/src/bin/Debug/net48/L32Lookups.exe
export MONO_REGISTRY_PATH=$RUN/registry MONO_IOMAP=all http_proxy=http://127.0.0.1:$STANDIN_PORT
export L32_RUN=$RUN STANDIN_PORT STANDIN_DATA
mkdir -p "$RUN/Logger32"

register() { # key (under HKEY_LOCAL_MACHINE, lower case), value name, value
    mkdir -p "$MONO_REGISTRY_PATH/LocalMachine/$1"
    printf '<values>\n<value name="%s"\ntype="string">%s</value>\n</values>\n' "$2" "$3" > "$MONO_REGISTRY_PATH/LocalMachine/$1/values.xml"
}
register "software/wow6432node/microsoft/edgeupdate/clients/{f3017226-fe2a-4295-8bdf-00c3a9a7e4c5}" pv "1.0.0.0-standin"
register "software/microsoft/windows/currentversion/app paths/logger32.exe" "" "$RUN/Logger32/Logger32.exe"

if ! (echo > "/dev/tcp/127.0.0.1/$STANDIN_PORT") 2>/dev/null; then
    mono "$ROOT/stubs/Server/bin/Debug/net48/Server.exe" "$STANDIN_PORT" "$STANDIN_DATA" > "$RUN/server.log" 2>&1 &
    for _ in $(seq 50); do (echo > "/dev/tcp/127.0.0.1/$STANDIN_PORT") 2>/dev/null && break; sleep 0.2; done
fi
