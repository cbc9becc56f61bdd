/*
 * Widens ChatComment.Comment to nvarchar(max) and drops its index; Down reverses both steps in the
 * opposite order.
 */
using Microsoft.EntityFrameworkCore.Migrations;

namespace wellevex.Tickets.Migrations
{
    public partial class ChatCommentSize : Migration
    {
        protected override void Up(MigrationBuilder migrationBuilder)
        {
            // The index must go before widening, because SQL Server cannot use an nvarchar(max)
            // column as an index key.
            migrationBuilder.DropIndex(
                name: "IX_ChatComment_Comment",
                table: "ChatComment");

            // Only SQL Server gets the type change; other providers still lose the index.
            if (migrationBuilder.IsSqlServer())
                migrationBuilder.AlterColumn<string>(
                    name: "Comment",
                    table: "ChatComment",
                    type: "nvarchar(max)",
                    nullable: true,
                    oldClrType: typeof(string),
                    oldNullable: true);
        }

        protected override void Down(MigrationBuilder migrationBuilder)
        {
            if (migrationBuilder.IsSqlServer())
                migrationBuilder.AlterColumn<string>(
                    name: "Comment",
                    table: "ChatComment",
                    type: "nvarchar(450)",
                    nullable: true,
                    oldClrType: typeof(string),
                    oldNullable: true);
            // The index is rebuilt only after the column is back to nvarchar(450), so it is
            // indexable again.
            migrationBuilder.CreateIndex(
                name: "IX_ChatComment_Comment",
                table: "ChatComment",
                column: "Comment");
        }
    }
}
